Imports System.IO.Ports

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Runs the program's main window, the F_Main default instance, on a thread of its own as the
' program does, with its a_Comm on the MemoryTool stand-in, and answers its dialogs from the test's
' side as a user would.
Friend Module ProgramDriver
    Friend Const MODULEPORT As String = "/dev/ttyUSB0"
    Friend Const MODULENAME As String = "MemoryTool (256KB)"
    Private Const WAITLIMIT As Integer = 120000 'ms

    Private g_oMain As F_Main

    ' The running main window: the first call starts it and waits until its search found the module.
    Friend Function Main() As F_Main
        If g_oMain Is Nothing Then
            Dim l_oStarted As New ManualResetEvent(False)
            Dim l_oThread As New Thread(Sub()
                                            g_oMain = My.Forms.F_Main
                                            AddHandler g_oMain.Shown, Sub() l_oStarted.Set()
                                            Application.Run(g_oMain)
                                        End Sub)
            l_oThread.IsBackground = True
            l_oThread.SetApartmentState(ApartmentState.STA)
            l_oThread.Start()
            Assert.True(l_oStarted.WaitOne(WAITLIMIT))
        End If
        WaitFor(Function() g_oMain.a_StatusBar.Items(2).Text = MODULENAME)
        Return g_oMain
    End Function

    Friend Function OnUi(Of T)(ByVal p_oWork As Func(Of T)) As T
        Dim l_oCall As IAsyncResult = g_oMain.BeginInvoke(p_oWork)
        Assert.True(l_oCall.AsyncWaitHandle.WaitOne(WAITLIMIT), "the main window did not answer")
        Return CType(g_oMain.EndInvoke(l_oCall), T)
    End Function

    Friend Sub WaitFor(ByVal p_oCondition As Func(Of Boolean))
        Dim l_oWatch As Stopwatch = Stopwatch.StartNew()
        Do Until OnUi(p_oCondition)
            Assert.True(l_oWatch.ElapsedMilliseconds < WAITLIMIT, "waited in vain")
            Thread.Sleep(50)
        Loop
    End Sub

    ' Clicks a button or menu item of the main window; Finish waits for its handler.
    Friend Function Click(ByVal p_oItem As Object) As IAsyncResult
        Return g_oMain.BeginInvoke(New Action(Sub() p_oItem.PerformClick()))
    End Function

    Friend Sub Finish(ByVal p_oClick As IAsyncResult)
        Assert.True(p_oClick.AsyncWaitHandle.WaitOne(WAITLIMIT), "the handler did not end")
        g_oMain.EndInvoke(p_oClick)
    End Sub

    ' The next dialog the program shows.
    Friend Function Dialog() As Form
        Dim l_oDialog As Form = Nothing
        WaitFor(Function()
                    l_oDialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal AndAlso f.Visible)
                    Return l_oDialog IsNot Nothing
                End Function)
        Return l_oDialog
    End Function

    ' The text of the next message box, which is then answered with OK.
    Friend Function Message() As String
        Dim l_oDialog As Form = Dialog()
        Dim l_osText As String = CStr(l_oDialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(l_oDialog))
        Answer(l_oDialog, "OK")
        Return l_osText
    End Function

    ' Presses the dialog's button p_osButton, in a file dialog after typing p_osFileName.
    Friend Sub Answer(ByVal p_oDialog As Form, ByVal p_osButton As String, Optional ByVal p_osFileName As String = Nothing)
        OnUi(Function()
                 Dim l_aoControls As List(Of Control) = p_oDialog.Controls.Cast(Of Control)().ToList()
                 If p_osFileName IsNot Nothing Then
                     l_aoControls.OfType(Of ComboBox)().Single(Function(c) c.Location.Y = l_aoControls.Single(Function(l) l.Text = "File name:").Location.Y).Text = p_osFileName
                 End If
                 l_aoControls.OfType(Of Button)().Single(Function(b) b.Text = p_osButton).PerformClick()
                 Return True
             End Function)
        WaitFor(Function() Not p_oDialog.Visible)
    End Sub

    ' The module's memory, read with its own "read" command while the program is idle.
    Friend Function ModuleBytes(ByVal p_iAddress As Integer, ByVal p_iCount As Integer) As Byte()
        Dim l_oPort As SerialPort = Main().a_Comm
        Dim l_osCommand As String = "read " & p_iAddress & " " & p_iCount & vbCr
        Dim l_osSeen As String = ""
        Dim l_abData(p_iCount - 1) As Byte
        Dim l_iCount As Integer = 0
        l_oPort.ReadTimeout = 10000
        Try
            l_oPort.Write(l_osCommand)
            Do Until l_osSeen.EndsWith(l_osCommand & vbLf)
                l_osSeen = l_osSeen & Chr(l_oPort.ReadByte())
            Loop
            Do While l_iCount < p_iCount
                l_iCount = l_iCount + l_oPort.Read(l_abData, l_iCount, p_iCount - l_iCount)
            Loop
        Finally
            l_oPort.ReadTimeout = SerialPort.InfiniteTimeout
        End Try
        Return l_abData
    End Function

    ' Puts bytes into the module's memory with its own "write" command while the program is idle.
    Friend Sub PutModuleBytes(ByVal p_iAddress As Integer, ByVal p_abData() As Byte)
        Dim l_oPort As SerialPort = Main().a_Comm
        l_oPort.Write("write " & p_iAddress & " " & p_abData.Length & vbCr)
        l_oPort.Write(p_abData, 0, p_abData.Length)
        Assert.Equal(p_abData, ModuleBytes(p_iAddress, p_abData.Length))
    End Sub

    Friend Function TempFile(ByVal p_osName As String) As String
        Dim l_osFolder As String = Path.Combine(Path.GetTempPath(), "MemoryToolTests")
        Directory.CreateDirectory(l_osFolder)
        File.Delete(Path.Combine(l_osFolder, p_osName))
        Return Path.Combine(l_osFolder, p_osName)
    End Function
End Module

' Two linked pseudo-terminals made by socat: what one end's port writes, the other end's reads.
Friend Class PortPair
    Implements IDisposable
    Friend ReadOnly Near As String = TempFile("near")
    Friend ReadOnly Far As String = TempFile("far")
    Private ReadOnly m_oSocat As Process

    Friend Sub New()
        m_oSocat = Process.Start(New ProcessStartInfo("socat", "PTY,link=" & Near & ",raw,echo=0 PTY,link=" & Far & ",raw,echo=0") With {.UseShellExecute = False})
        Do Until File.Exists(Near) And File.Exists(Far)
            Thread.Sleep(20)
        Loop
    End Sub

    ' An open port on one end; reads on it give up after 5 s.
    Friend Function Open(ByVal p_osEnd As String) As SerialPort
        Dim l_oPort As New SerialPort(p_osEnd, 38400) With {.ReadTimeout = 5000}
        l_oPort.Open()
        Return l_oPort
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        m_oSocat.Kill()
        m_oSocat.WaitForExit()
    End Sub
End Class
