' A Windows Forms window that drives a memory device over a serial port, using a shell that ends
' each reply with a ">" prompt. Startup runs autoConnect, which tries ports through beginComm;
' beginComm reads the greeting to set g_osDevice and g_lMemorySize, and the other handlers depend
' on those values. Erase, load and send first confirm the shell with checkShell and disable the
' controls. Each then sends a text command and either polls for the prompt or hands the port to an
' XmodemTransceiver for 128-byte packets, then restores the controls. A menu test writes and reads
' back a marker in four 64 KB regions.
Option Strict Off
Option Explicit On
Friend Class F_Main
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Blocks the UI thread for the whole delay, so the window repaints only through the explicit
    ''' Refresh and DoEvents calls elsewhere in the form.
    ''' </summary>
    Private Sub Sleep(ByVal dwMilliseconds As Integer)
        System.Threading.Thread.Sleep(dwMilliseconds)
    End Sub

	''' <summary>
	''' Number of full passes over the port list before autoConnect falls back to the connection
	''' dialog.
	''' </summary>
	Private Const AUTOCONNECTCOUNTER As Short = 2
	''' <summary>
	''' Multiplier applied to the number parsed from the greeting to get g_lMemorySize in bytes.
	''' </summary>
	Private Const UNITFACTOR As Short = 1024
    Private Const BUFFERSIZE As Short = 64
    ''' <summary>
    ''' Every command exchange treats the arrival of this character as the end of the device's
    ''' reply.
    ''' </summary>
    Private Const PROMPTSYMBOL As String = ">"
    Private Const INITTIMEOUT As Short = 10
    Private Const XMODEMPACKETSIZE As Short = 128

    ''' <summary>
    ''' Datalog and setup loads read these fixed regions whatever memory size the device reported.
    ''' </summary>
    Private Const DATALOG_BASE_ADDRESS As Integer = &H8000
    Private Const DATALOG_SIZE As Integer = &H28000
    Private Const SETUP_BASE_ADDRESS As Integer = &H30000
	Private Const SETUP_SIZE As Integer = &H10000
    '32768|163840|196608|65536
    '0000 - 7FFF array
    '8000 - 2FFFF DATALOG
    '30000 - 3FFFF SETUP

    Private g_lMemorySize As Integer
    ''' <summary>
    ''' Set by beginComm on each successful connect; the status bar is reset to g_osDevice after
    ''' every operation, and g_lMemorySize bounds erase, full load, send size and the dump view.
    ''' </summary>
    Private g_osDevice As String

   
    ''' <summary>
    ''' Disabled on its first tick, so autoConnect runs once, after the form has been shown.
    ''' </summary>
    Private Sub a_TimerStartup_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles a_TimerStartup.Tick
        a_TimerStartup.Enabled = False
        autoConnect()
    End Sub

    ''' <summary>
    ''' Each long operation pairs this with disableComponents; Refresh repaints now because the work
    ''' that follows blocks the UI thread.
    ''' </summary>
    Private Sub enableComponents()
        a_ButtonErase.Enabled = True
        a_ButtonLoad.Enabled = True
        a_ButtonSend.Enabled = True
        mnuFile.Enabled = True
        mnuDevice.Enabled = True
        mnuMicropolar.Enabled = True
        mnuProgrammInfo.Enabled = True
        Me.Refresh()
    End Sub

    Private Sub disableComponents()
        a_ButtonErase.Enabled = False
        a_ButtonLoad.Enabled = False
        a_ButtonSend.Enabled = False
        mnuFile.Enabled = False
        mnuDevice.Enabled = False
        mnuMicropolar.Enabled = False
        mnuProgrammInfo.Enabled = False
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Load only arms the 100 ms timer, so the window is visible before the blocking port search
    ''' starts.
    ''' </summary>
    Private Sub F_Main_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        a_TimerStartup.Enabled = True
        a_TimerStartup.Interval = 100
    End Sub

    ''' <summary>
    ''' Tries every listed port at the speed currently in the speed combo, twice over, and stops at
    ''' the first port where beginComm succeeds. If none answers, the options dialog is shown again
    ''' after each failed attempt, whatever it returns, so the method returns only once a device has
    ''' answered.
    ''' </summary>
    Public Sub autoConnect()
        Dim l_dCounterI As Short
        Dim l_dCounterJ As Short

        disableComponents()

        If a_Comm.IsOpen = True Then
            a_Comm.Close()
        End If

        D_ConnectOptions.InitComPorts()

        ' With no serial ports the whole application ends here.
        If D_ConnectOptions.a_ComboCOM.Items.Count = 0 Then
            MsgBox("No communication ports available!")
            End
        End If

        ' The bar counts ports during the search; the maximum is set back to 101 at the end for
        ' the percentage-based handlers.
        a_ProgBar.Maximum = D_ConnectOptions.a_ComboCOM.Items.Count

        a_StatusBar.Items(2).Text = "searching for MemoryTool..."
        Application.DoEvents()
        For l_dCounterI = 1 To AUTOCONNECTCOUNTER
            For l_dCounterJ = 0 To (D_ConnectOptions.a_ComboCOM.Items.Count - 1)
                ' Selecting the index makes a_ComboCOM.Text the port name that beginComm receives.
                D_ConnectOptions.a_ComboCOM.SelectedIndex = l_dCounterJ
                a_ProgBar.Value = l_dCounterJ
                If beginComm(D_ConnectOptions.a_ComboCOM.Text, D_ConnectOptions.a_ComboSpeed.Text) Then
                    GoTo exitLoops
                End If
            Next l_dCounterJ
        Next l_dCounterI
        Do
            If a_Comm.IsOpen = True Then
                a_Comm.Close()
            End If
            D_ConnectOptions.ShowDialog()

        Loop Until beginComm(D_ConnectOptions.a_ComboCOM.Text, D_ConnectOptions.a_ComboSpeed.Text)
exitLoops:
        enableComponents()
        a_ProgBar.Value = 0
        ' With a maximum of 101, the handlers' "less than Maximum" checks let the bar reach 100.
        a_ProgBar.Maximum = 101
    End Sub

    ''' <summary>
    ''' Opens the port, holds RTS and DTR low for 300 ms, then raises them and collects input for
    ''' eleven 100 ms polls until the prompt appears. Any exception, such as non-numeric speed text,
    ''' a port that cannot open or a greeting that does not parse, jumps to exitFunction and returns
    ''' False.
    ''' </summary>
    Public Function beginComm(ByVal p_osPort As String, ByVal p_osSpeed As String) As Boolean
        Dim l_bChar As Byte
        Dim l_dCounter As Short
        Dim l_osBuffer As String
        Dim l_bRetVal As Boolean

        l_bRetVal = False

        On Error GoTo exitFunction
        If (a_Comm.IsOpen = True) Then
            a_Comm.Close()
        End If
        a_Comm.BaudRate = Integer.Parse(p_osSpeed)
        a_Comm.PortName = p_osPort
        a_Comm.Handshake = IO.Ports.Handshake.None

        a_StatusBar.Items(0).Text = p_osPort
        a_StatusBar.Items(1).Text = p_osSpeed

        a_Comm.Open()
        a_Comm.RtsEnable = False
        a_Comm.DtrEnable = False
        Sleep(300)
        a_Comm.RtsEnable = True
        a_Comm.DtrEnable = True

        l_osBuffer = ""
        ' Bytes accumulate across polls, so a greeting split over several reads still matches.
        For l_dCounter = 0 To 10
            Sleep(100)
            Do While a_Comm.BytesToRead > 0
                l_bChar = a_Comm.ReadByte()
                l_osBuffer = l_osBuffer & Chr(l_bChar)
            Loop
            If InStr(l_osBuffer, PROMPTSYMBOL) Then
                l_bRetVal = True
                ' Takes the text from character 4 through the first ")" inclusive; with no ")" the
                ' length is negative, Mid throws, and the port counts as failed.
                g_osDevice = Mid(l_osBuffer, 4, InStr(l_osBuffer, ")") - 3)
                g_osDevice = g_osDevice.Replace(vbLf, " ")
                g_osDevice = g_osDevice.Replace(vbCr, " ")
                ' The number runs from after "(" and stops two characters before ")", so a
                ' greeting containing "(256KB)" gives 256 * 1024 = 262144 bytes.
                g_lMemorySize = CInt(Mid(l_osBuffer, InStr(l_osBuffer, "(") + 1, InStr(l_osBuffer, ")") - 3 - InStr(l_osBuffer, "("))) * UNITFACTOR
                a_StatusBar.Items(2).Text = g_osDevice
                Exit For
            End If
        Next l_dCounter

        Return l_bRetVal

exitFunction:
        Return False
    End Function

    ''' <summary>
    ''' Sends two carriage returns 100 ms apart and reports whether the prompt came back, using
    ''' fixed delays and no wait loop.
    ''' </summary>
    Public Function checkShell() As Boolean
        Dim l_bChar As Byte
        Dim l_osBuffer As String

        'empty rx Buffer
        l_osBuffer = ""
        a_Comm.Write(vbCr)
        Sleep(100)
        Do While a_Comm.BytesToRead > 0
            ' This first round only drains input; the assignment keeps just the last character
            ' received, and that character stays at the front of the buffer checked below.
            l_osBuffer = a_Comm.ReadChar()
        Loop

        a_Comm.Write(vbCr)
        Sleep(100)
        Do While a_Comm.BytesToRead > 0
            l_bChar = a_Comm.ReadByte()
            l_osBuffer = l_osBuffer & Chr(l_bChar)
        Loop

        If InStr(l_osBuffer, PROMPTSYMBOL) Then
            checkShell = True
        Else
            checkShell = False
        End If
    End Function

    ''' <summary>
    ''' Erases memory in ten equal blocks, waiting for the prompt after each, then erases the
    ''' remainder. With 262144 bytes the block is 26214, the blocks cover 0 to 262139, and the last
    ''' command is "erase 262140 4".
    ''' </summary>
    Private Sub a_ButtonErase_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles a_ButtonErase.Click
        Dim l_dBlockSize As Integer, l_dCounter As Short
        Dim l_osBuffer As String

        If MsgBox("WARNING: Whole memory will be erased!!", MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question) <> MsgBoxResult.Ok Then
            Exit Sub
        End If

        disableComponents()

        a_StatusBar.Items(2).Text = "erasing..."

        'check if device answers, abort from function if not
        If checkShell() = False Then
            MsgBox("Communication error! try to reconnect.")
            autoConnect()
            Exit Sub
        End If

        a_ProgBar.Value = 0
        l_dBlockSize = g_lMemorySize \ 10
        For l_dCounter = 0 To 9
            a_Comm.Write("erase " & l_dBlockSize * l_dCounter & " " & l_dBlockSize & vbCr)
            l_osBuffer = ""
            ' The loop ends only when the prompt has arrived.
            Do
                'get this chars
                If a_Comm.BytesToRead > 0 Then
                    l_osBuffer = l_osBuffer & Chr(a_Comm.ReadByte())
                End If
            Loop Until InStr(l_osBuffer, PROMPTSYMBOL)
            ' Ten steps of 10 bring the bar to 100; the check keeps the value below the 101
            ' maximum.
            If (a_ProgBar.Value + 10) < a_ProgBar.Maximum Then
                a_ProgBar.Value = a_ProgBar.Value + 10
                Me.Refresh()
            End If
            Application.DoEvents()
        Next l_dCounter
        ' This remainder command is sent without waiting for the prompt.
        a_Comm.Write("erase " & l_dBlockSize * 10 & " " & g_lMemorySize Mod 10 & vbCr)
        a_ProgBar.Value = 0
        a_StatusBar.Items(2).Text = g_osDevice
        enableComponents()
    End Sub

    ''' <summary>
    ''' Saves a device region to a file chosen by the user: it sends "send start size", then
    ''' receives XMODEM packets until EOT and writes each packet's 128-byte payload. The two string
    ''' parameters are only read.
    ''' </summary>
    Private Sub loadData(ByRef p_osDefaultFileName As String, ByRef p_osFileExtension As String, ByVal p_lStartAddress As Integer, ByVal p_lDataSize As Integer)
        Dim l_bBuffer(XMODEMPACKETSIZE) As Byte
        Dim l_dCounter As Double
        Dim l_dProgressStep As Double
        Dim l_dSerialInterface As XmodemTransceiver
        Dim l_iReceiveStatus As Short
        Dim l_Bfile As System.IO.BinaryWriter
        Dim l_Ffile As System.IO.FileStream


        l_dSerialInterface = New XmodemTransceiver
        l_dSerialInterface.setSerialInterface(a_Comm)

        'set file name
        On Error GoTo InterfaceError
        a_DialogOpen.FileName = p_osDefaultFileName
        a_DialogSave.FileName = p_osDefaultFileName
        a_DialogOpen.Filter = "*." & p_osFileExtension & "|*." & p_osFileExtension & "|all files (*.*)|*.*"
        a_DialogSave.Filter = "*." & p_osFileExtension & "|*." & p_osFileExtension & "|all files (*.*)|*.*"
        a_DialogOpen.FilterIndex = 1
        a_DialogSave.FilterIndex = 1
        ' Cancelling leaves before the file or the port is touched.
        If a_DialogSave.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        ' Keeps the open dialog pointing at the same file for the next time it is shown.
        a_DialogOpen.FileName = a_DialogSave.FileName

        'open file
        On Error GoTo FileError
        ' Opened without truncating, so a file that exists keeps its contents until the device
        ' has answered.
        l_Ffile = New System.IO.FileStream(a_DialogSave.FileName, IO.FileMode.OpenOrCreate)
        l_Bfile = New System.IO.BinaryWriter(l_Ffile)
        ' From here a failing serial call goes to TransferError, which closes the file and gives
        ' the controls back.
        On Error GoTo TransferError

        'check if device answers
        If checkShell() = False Then
            l_Bfile.Close()
            MsgBox("Communication error! Try to reconnect.")
            autoConnect()
            Exit Sub
        End If
        l_Ffile.SetLength(0)

        disableComponents()
        a_ProgBar.Value = 0
        l_dCounter = 0
        ' One step per 128-byte packet as a percentage: a datalog of 163840 bytes is 1280 packets,
        ' giving 0.078125 per packet.
        l_dProgressStep = 100 / (p_lDataSize / XMODEMPACKETSIZE)

        a_StatusBar.Items(2).Text = "read data..."
        'start transmission
        a_Comm.Write("send " & p_lStartAddress & " " & p_lDataSize & vbCr)

        ' The command goes out before initReceive, and finishReceive is called both after EOT and
        ' on ABORT.
        l_dSerialInterface.initReceive()
        l_iReceiveStatus = XmodemTransceiver.XmodemErrors.OK
        Do While l_iReceiveStatus <> XmodemTransceiver.XmodemErrors.EOT
            l_iReceiveStatus = l_dSerialInterface.receivePacket()
            If l_iReceiveStatus = XmodemTransceiver.XmodemErrors.ABORT Then
                l_dSerialInterface.finishReceive()
                l_Bfile.Close()
                a_ProgBar.Value = 0
                a_StatusBar.Items(2).Text = g_osDevice
                enableComponents()
                MsgBox("file receive aborted!")
                autoConnect()
                Exit Sub
            Else
                l_bBuffer = l_dSerialInterface.getData

                ' ABORT aborts, EOT ends the loop and its buffer is not written; every other
                ' status adds exactly 128 bytes, so the file is always a multiple of 128 bytes.
                If l_iReceiveStatus <> XmodemTransceiver.XmodemErrors.EOT Then
                    l_Bfile.Write(l_bBuffer, 0, XMODEMPACKETSIZE)
                End If

                ' Progress stops growing once the next step would reach the bar's maximum.
                If (l_dCounter + l_dProgressStep) < a_ProgBar.Maximum Then
                    l_dCounter = l_dCounter + l_dProgressStep
                    a_ProgBar.Value = l_dCounter
                    Me.Refresh()
                End If
                Application.DoEvents()
            End If
        Loop
        l_dSerialInterface.finishReceive()

        l_Bfile.Close()
        a_ProgBar.Value = 0
        a_StatusBar.Items(2).Text = g_osDevice
        enableComponents()
        Exit Sub

' Reached before the controls are disabled, so there is nothing to restore.
FileError:
        MsgBox("unable to open file!")
        Exit Sub

TransferError:
        l_Bfile.Close()
        a_ProgBar.Value = 0
        a_StatusBar.Items(2).Text = g_osDevice
        enableComponents()
        MsgBox("file receive aborted!")
        autoConnect()
        Exit Sub

' Errors while setting up the dialogs end the method without a message.
InterfaceError:
    End Sub

    ''' <summary>
    ''' Sends a chosen file to the device from address 0 in 128-byte XMODEM packets. Empty files are
    ''' skipped silently, and files larger than g_lMemorySize are refused before the port is used.
    ''' </summary>
    Private Sub a_ButtonSend_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles a_ButtonSend.Click
        Dim l_dCounter As Integer
        Dim l_dCounter2, l_dChunkSize, l_dFileSize As Integer
        Dim l_Bfile As System.IO.BinaryReader
        Dim l_dSerialInterface As XmodemTransceiver
        Dim l_bBuffer() As Byte
        Dim l_bChunkBuffer(XMODEMPACKETSIZE) As Byte
        Dim l_Ffile As System.IO.FileStream
        Dim l_dProgress, l_dProgressStep As Double

        l_dSerialInterface = New XmodemTransceiver
        l_dSerialInterface.setSerialInterface(a_Comm)

        'set file name
        On Error GoTo InterfaceError
        a_DialogOpen.FileName = ""
        a_DialogSave.FileName = ""
        a_DialogOpen.Filter = "*.dat|*.dat|all files (*.*)|*.*"
        a_DialogSave.Filter = "*.dat|*.dat|all files (*.*)|*.*"
        a_DialogOpen.FilterIndex = 1
        a_DialogSave.FilterIndex = 1
        If a_DialogOpen.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        a_DialogSave.FileName = a_DialogOpen.FileName

        'open file
        On Error GoTo FileError
        l_dFileSize = FileLen(a_DialogOpen.FileName)
        If l_dFileSize = 0 Then Exit Sub
        If l_dFileSize > g_lMemorySize Then
            MsgBox("File to large for MemoryTool!")
            Exit Sub
        End If
        l_Ffile = New System.IO.FileStream(a_DialogOpen.FileName, IO.FileMode.Open)
        l_Bfile = New System.IO.BinaryReader(l_Ffile)
        ' A failing serial call goes to TransferError, which closes the file and gives the controls
        ' back.
        On Error GoTo TransferError

        'check if device answers
        If checkShell() = False Then
            l_Bfile.Close()
            MsgBox("Communication error! Try to reconnect.")
            autoConnect()
            Exit Sub
        End If

        disableComponents()

        l_dProgress = 0
        a_ProgBar.Value = 0
        ' Counts packets as size \ 128 + 1: a 300-byte file counts 2 + 1 = 3 packets, giving 33.33
        ' per packet.
        l_dProgressStep = 100 / (l_dFileSize \ XMODEMPACKETSIZE + 1)

        a_StatusBar.Items(2).Text = "send data..."

        'start transmission
        a_Comm.Write("load 0 " & vbCr)

        l_dSerialInterface.initSend()
        l_dCounter = 0
        ' l_dCounter counts payload bytes already sent, not packets.
        Do Until l_dCounter >= l_dFileSize
            l_dChunkSize = l_dFileSize - l_dCounter
            If l_dChunkSize > XMODEMPACKETSIZE Then l_dChunkSize = XMODEMPACKETSIZE
            l_bBuffer = l_Bfile.ReadBytes(l_dChunkSize)
            l_bBuffer.CopyTo(l_bChunkBuffer, 0) 'copy data to packet
            If l_dChunkSize < XMODEMPACKETSIZE Then
                For l_dCounter2 = l_dChunkSize To XMODEMPACKETSIZE - 1
                    ' EOF (26, Ctrl-Z) is the fill byte of XMODEM. Padding also keeps bytes of the
                    ' previous packet, still in the reused buffer, from being sent again. A
                    ' 300-byte file goes as 128, 128 and 44 bytes, the last padded from index 44
                    ' to 127.
                    l_bChunkBuffer(l_dCounter2) = XmodemTransceiver.XmodemControls.EOF ' fill packet to end
                Next l_dCounter2
            End If
            l_dSerialInterface.setData(l_bChunkBuffer)
            If l_dSerialInterface.sendPacket() = XmodemTransceiver.XmodemErrors.ABORT Then
                l_Bfile.Close()
                MsgBox("file send aborted!")
                a_ProgBar.Value = 0
                a_StatusBar.Items(2).Text = g_osDevice
                enableComponents()
                Exit Sub
            Else
                l_dCounter = l_dCounter + l_dChunkSize
                If (l_dProgress + l_dProgressStep) < a_ProgBar.Maximum Then
                    l_dProgress = l_dProgress + l_dProgressStep
                    a_ProgBar.Value = l_dProgress
                    Me.Refresh()
                End If
                Application.DoEvents()
            End If
        Loop
        l_Bfile.Close()

        ' finishSend runs only after every packet has gone through, following the file's close.
        l_dSerialInterface.finishSend()
        a_ProgBar.Value = 0
        a_StatusBar.Items(2).Text = g_osDevice
        enableComponents()
        Exit Sub

FileError:
        MsgBox("unable to open file!")
        Exit Sub

TransferError:
        l_Bfile.Close()
        MsgBox("file send aborted!")
        a_ProgBar.Value = 0
        a_StatusBar.Items(2).Text = g_osDevice
        enableComponents()
        Exit Sub

InterfaceError:
    End Sub

    ''' <summary>
    ''' Sends "version", waits for the prompt, and shows only the lines between the first and last
    ''' carriage return.
    ''' </summary>
    Public Sub mnuInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuInfo.Click
        Dim l_osBuffer As String

        If checkShell() = False Then
            MsgBox("Communication error! Try to reconnect.")
            autoConnect()
            Exit Sub
        End If

        l_osBuffer = ""
        a_Comm.Write("version" & vbCr)
        Do
            If a_Comm.BytesToRead > 0 Then
                l_osBuffer = l_osBuffer & Chr(a_Comm.ReadByte())
            End If
        Loop Until InStr(l_osBuffer, PROMPTSYMBOL)
        ' Starts two characters after the first CR, skipping it and the character after it, and
        ' stops before the last CR. For "version" CR LF TEXT CR LF ">", the first CR is at 8, TEXT
        ' starts at 10, and the length works out to len(TEXT).
        l_osBuffer = Mid(l_osBuffer, InStr(l_osBuffer, vbCr) + 2, InStrRev(l_osBuffer, vbCr) - InStr(l_osBuffer, vbCr) - 2)
        MsgBox(l_osBuffer)
    End Sub


    Private Sub a_ButtonLoad_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles a_ButtonLoad.Click
        ' Reads the whole reported memory from address 0.
        loadData("MemoryTool.dat", "dat", 0, g_lMemorySize)
    End Sub

    Public Sub mnuLoadDatalog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuLoadDatalog.Click
        ' Reads the fixed datalog region: 163840 bytes from address 32768.
        loadData("DataLog.txt", "txt", DATALOG_BASE_ADDRESS, DATALOG_SIZE)
    End Sub

    Public Sub mnuLoadSetup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuLoadSetup.Click
        loadData("Setup.txt", "txt", SETUP_BASE_ADDRESS, SETUP_SIZE)
    End Sub

    Public Sub mnuProgrammInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuProgrammInfo.Click
        F_Info.ShowDialog()
    End Sub

    Public Sub mnuReconnect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuReconnect.Click
        autoConnect()
    End Sub

    ''' <summary>
    ''' End stops the whole application at once.
    ''' </summary>
    Public Sub mnuExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExit.Click
        End
    End Sub

    Private Sub F_Main_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        End
    End Sub

    ''' <summary>
    ''' The dump view is sized to the memory and filled before the dialog opens.
    ''' </summary>
    Public Sub mnuDump_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDump.Click
        F_Dump.initScrollBar(g_lMemorySize)
        F_Dump.actualDump()
        F_Dump.ShowDialog()
    End Sub

    ''' <summary>
    ''' Writes all four regions before reading any back, so a read that finds another region's
    ''' marker still fails. The message box shows the number of failed regions; a nonzero Integer
    ''' converts to True in the If.
    ''' </summary>
    Private Sub mnuTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTest.Click
        Dim test As Boolean
        Dim errors As Integer
        Dim i As Integer
        If MessageBox.Show("All data on MemoryTool will be destroyed!", "MemoryTool Test", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.OK Then

            For i = 0 To 3
                WriteTest(i)
            Next

            For i = 0 To 3
                test = ReadTest(i)
                If test = False Then 'signal an increase in error count
                    errors += 1
                End If
            Next

            If errors Then
                MessageBox.Show("MemoryTool ERROR! [" & errors & "]", "Test Result", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("MemoryTool is OK!", "Test Result")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Regions start every 64 KB (0, 65536, 131072, 196608). "write addr 10" is followed by the
    ''' 10-character text "test chipN", sent without a carriage return and paced by fixed 50 ms
    ''' delays rather than prompt waits.
    ''' </summary>
    Private Sub WriteTest(ByVal p_iChipNumber As Integer)
        Dim write_address As Integer

        write_address = p_iChipNumber * &H10000
        a_Comm.Write("write " & write_address & " 10" + vbCr)
        Sleep(50)
        a_Comm.Write("test chip" & p_iChipNumber)
        Sleep(50)
    End Sub

    ''' <summary>
    ''' Discards stale input first, so only the reply to this read is checked; it passes if the
    ''' marker appears anywhere in what arrived within 100 ms.
    ''' </summary>
    Private Function ReadTest(ByVal p_iChipNumber As Integer) As Boolean
        Dim read_address As Integer
        Dim returnBuffer As String
        Dim result As Boolean


        read_address = p_iChipNumber * &H10000
        a_Comm.DiscardInBuffer()
        a_Comm.Write("read " & read_address & " 10" + vbCr)
        Sleep(100)
        returnBuffer = a_Comm.ReadExisting

        'Check if result contains the written test text
        If returnBuffer.Contains("test chip" & p_iChipNumber) Then
            result = True
        Else
            result = False
        End If

        Return result

    End Function
End Class
