' One test for each of the program's jobs, through F_Main as the program runs it, on the MemoryTool stand-in.
Public Class JobTests
    ''' <summary>
    ''' Main() returns only once status bar item 2 shows MODULENAME, so the search has already ended
    ''' when these run. Item 0 holds the port, item 1 the speed and item 2 the module name.
    ''' </summary>
    <Fact>
    Public Sub StartFindsTheModule()
        Dim l_oMain As F_Main = Main()
        Assert.Equal(MODULEPORT, l_oMain.a_StatusBar.Items(0).Text)
        Assert.Equal("38400", l_oMain.a_StatusBar.Items(1).Text)
        Assert.Equal(MODULENAME, l_oMain.a_StatusBar.Items(2).Text)
        Assert.True(l_oMain.a_ButtonLoad.Enabled)
    End Sub

    <Fact>
    Public Sub ReconnectSearchesAgain()
        Dim l_oMain As F_Main = Main()
        OnUi(Function() l_oMain.a_StatusBar.Items(2).Text = "")
        Finish(Click(l_oMain.mnuReconnect))
        Assert.Equal(MODULEPORT, l_oMain.a_StatusBar.Items(0).Text)
        Assert.Equal(MODULENAME, l_oMain.a_StatusBar.Items(2).Text)
    End Sub

    <Fact>
    Public Sub ExitEndsTheProgram()
        ' Starts a second copy of the program under mono from this test assembly's own path.
        ' Ending that copy leaves the test host's F_Main running.
        Dim l_oProgram As Process = Run("mono", New Uri(GetType(F_Main).Assembly.CodeBase).LocalPath)
        Dim l_oWatch As Stopwatch = Stopwatch.StartNew()
        Dim l_bShown As Boolean = False
        ' File > Exit, clicked until the search has ended and the menu takes it.
        Do Until l_oProgram.WaitForExit(1000)
            Assert.True(l_oWatch.ElapsedMilliseconds < 60000, "the program did not end")
            ' xdotool finds the window whose title starts with " MemoryToolController". It clicks
            ' at 30,12 in the window, waits, then clicks at 40,58. Its exit code is 0 only when it
            ' found such a window, so l_bShown stays True once the window has appeared.
            l_bShown = Run("xdotool", "search --name ""^ MemoryToolController"" mousemove --window %1 30 12 click 1 sleep 0.5 mousemove --window %1 40 58 click 1").ExitCode = 0 Or l_bShown
        Loop
        Assert.True(l_bShown, "the program ended before its window showed")
    End Sub

    Private Function Run(ByVal p_osProgram As String, ByVal p_osArguments As String) As Process
        Dim l_oProcess As Process = Process.Start(New ProcessStartInfo(p_osProgram, p_osArguments) With {.UseShellExecute = False})
        ' Only xdotool is waited for, so its ExitCode can be read; the mono process is returned
        ' while it still runs.
        If p_osProgram = "xdotool" Then l_oProcess.WaitForExit()
        Return l_oProcess
    End Function

    <Fact>
    Public Sub EraseSetsTheWholeMemoryToFF()
        Dim l_oMain As F_Main = Main()
        PutModuleBytes(0, Text.Encoding.ASCII.GetBytes("keep me"))
        ' Cancel comes first: the "keep me" written at 0 must survive it.
        Dim l_oClick As IAsyncResult = Click(l_oMain.a_ButtonErase)
        Answer(Dialog(), "Cancel")
        Finish(l_oClick)
        Assert.Equal("keep me", Text.Encoding.ASCII.GetString(ModuleBytes(0, 7)))

        ' These are the last four addresses, &H3FFFC to &H3FFFF of the &H40000 bytes, so the check
        ' below shows the erase reaches the end.
        PutModuleBytes(&H3FFFC, New Byte() {1, 2, 3, 4})
        l_oClick = Click(l_oMain.a_ButtonErase)
        Answer(Dialog(), "OK")
        Finish(l_oClick)
        Assert.All(ModuleBytes(0, &H40000), Sub(b) Assert.Equal(&HFF, b))
        Assert.Equal(MODULENAME, l_oMain.a_StatusBar.Items(2).Text)
    End Sub

    <Fact>
    Public Sub MemoryToFileSavesTheWholeMemory()
        Dim l_osFile As String = TempFile("MemoryTool.dat")
        PutModuleBytes(0, Text.Encoding.ASCII.GetBytes("first bytes"))
        PutModuleBytes(&H3FFF0, Text.Encoding.ASCII.GetBytes("last bytes"))
        Dim l_oClick As IAsyncResult = Click(Main().a_ButtonLoad)
        Answer(Dialog(), "Save", l_osFile)
        Finish(l_oClick)
        ' The file must be exactly &H40000 bytes and equal the module's memory; the markers at 0
        ' and &H3FFF0 catch a shifted or cut save.
        Assert.Equal(ModuleBytes(0, &H40000), File.ReadAllBytes(l_osFile))
    End Sub

    <Fact>
    Public Sub FileToMemoryLoadsItAtZero()
        Dim l_osFile As String = TempFile("ToModule.dat")
        ' 33000 bytes make 257 full packets of 128 (32896 bytes) plus 104 bytes. The last packet
        ' is therefore padded with 24 bytes, and 258 × 128 = 33024.
        Dim l_abData(32999) As Byte
        ' Seed 7 gives the same bytes on each run.
        Call New Random(7).NextBytes(l_abData)
        File.WriteAllBytes(l_osFile, l_abData)
        Dim l_oClick As IAsyncResult = Click(Main().a_ButtonSend)
        Answer(Dialog(), "Open", l_osFile)
        Finish(l_oClick)
        ' 258 packets, numbered on past 255 as 0, 1 and 2; the last one is padded with &H1A.
        Assert.Equal(l_abData.Concat(Enumerable.Repeat(CByte(&H1A), 24)), ModuleBytes(0, 33024))
    End Sub

    ' Saves p_iCount bytes from p_iAddress through the menu item; the markers straddle the area's start
    ' and end its last bytes.
    Private Sub SavesArea(ByVal p_oItem As ToolStripMenuItem, ByVal p_iAddress As Integer, ByVal p_iCount As Integer)
        Dim l_osFile As String = TempFile(p_oItem.Name & ".txt")
        ' "<area" starts one byte before the area, so only "area" falls inside it, and "area>"
        ' fills its last five bytes. A wrong start or length moves these markers in the saved
        ' file.
        PutModuleBytes(p_iAddress - 1, Text.Encoding.ASCII.GetBytes("<area"))
        PutModuleBytes(p_iAddress + p_iCount - 5, Text.Encoding.ASCII.GetBytes("area>"))
        Dim l_oClick As IAsyncResult = Click(p_oItem)
        Answer(Dialog(), "Save", l_osFile)
        Finish(l_oClick)
        Assert.Equal(ModuleBytes(p_iAddress, p_iCount), File.ReadAllBytes(l_osFile))
    End Sub

    <Fact>
    Public Sub LoadDatalogSavesItsArea()
        ' &H8000 + &H28000 = &H30000, which is where the setup area below begins; &H30000 +
        ' &H10000 ends at &H40000.
        SavesArea(Main().mnuLoadDatalog, &H8000, &H28000)
    End Sub

    <Fact>
    Public Sub LoadSetupSavesItsArea()
        SavesArea(Main().mnuLoadSetup, &H30000, &H10000)
    End Sub

    <Fact>
    Public Sub InfoShowsTheModulesVersion()
        Dim l_oClick As IAsyncResult = Click(Main().mnuInfo)
        Assert.Equal("MemoryTool stand-in, version 1.0", Message().Trim())
        Finish(l_oClick)
    End Sub

    <Fact>
    Public Sub MemorydumpListsAndPagesThroughTheMemory()
        PutModuleBytes(0, Text.Encoding.ASCII.GetBytes("page 0"))
        PutModuleBytes(&H3FFF0, Text.Encoding.ASCII.GetBytes("memory ends here"))
        Dim l_oClick As IAsyncResult = Click(Main().mnuDump)
        Dim l_oDump As F_Dump = Dialog()
        ' A page holds 16 lines of 16 bytes; 70 61 67 65 20 30 are the bytes of "page 0".
        Assert.Equal(16, l_oDump.a_ListDump.Items.Count)
        Assert.StartsWith("00000000  70 61 67 65 20 30 ", CStr(l_oDump.a_ListDump.Items(0)))
        Assert.StartsWith("000000F0  ", CStr(l_oDump.a_ListDump.Items(15)))
        ' The scroll bar's end is the memory's last page.
        OnUi(Function()
                 l_oDump.a_Scroll.Value = l_oDump.a_Scroll.Maximum
                 ' Setting Value raises no Scroll event. Calling the protected OnScroll through
                 ' reflection raises it as the end of a user's scroll would.
                 GetType(ScrollBar).GetMethod("OnScroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(l_oDump.a_Scroll, {New ScrollEventArgs(ScrollEventType.EndScroll, l_oDump.a_Scroll.Maximum)})
                 Return True
             End Function)
        Assert.Equal(16, l_oDump.a_ListDump.Items.Count)
        ' The last line starts at &H3FFF0, the final 16 bytes of memory.
        Assert.Equal("0003FFF0  6D 65 6D 6F 72 79 20 65 6E 64 73 20 68 65 72 65  memory ends here", CStr(l_oDump.a_ListDump.Items(15)))
        Answer(l_oDump, "OK")
        Finish(l_oClick)
    End Sub

    <Fact>
    Public Sub TestWritesAndReadsEachChip()
        Dim l_oMain As F_Main = Main()
        Dim l_oClick As IAsyncResult = Click(l_oMain.mnuTest)
        Answer(Dialog(), "OK")
        Assert.Equal("MemoryTool is OK!", Message())
        Finish(l_oClick)
        ' The test job leaves "test chip3" at &H30000.
        Assert.Equal("test chip3", Text.Encoding.ASCII.GetString(ModuleBytes(&H30000, 10)))
    End Sub

    <Fact>
    Public Sub ProgramInfoOpensAndCloses()
        Dim l_oClick As IAsyncResult = Click(Main().mnuProgrammInfo)
        Dim l_oInfo As F_Info = Dialog()
        ' F_Info_Load writes "Version " before the assembly version.
        Assert.StartsWith("Version ", l_oInfo.a_LabelVersion.Text)
        Answer(l_oInfo, "OK")
        Finish(l_oClick)
    End Sub
End Class
