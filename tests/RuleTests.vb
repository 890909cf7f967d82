Imports System.IO.Ports

' The rules, branches and error paths that the jobs rest on.
Public Class RuleTests
    ''' <summary>
    ''' Builds a 133-byte packet: SOH, number, complement, 128 data bytes and the given CRC bytes.
    ''' Number, complement and CRC are the caller's choice, so broken packets can be made.
    ''' </summary>
    Private Shared Function Packet(ByVal p_bNumber As Byte, ByVal p_bComplement As Byte, ByVal p_abData() As Byte, ByVal p_abCrc() As Byte) As Byte()
        Return New Byte() {XmodemTransceiver.XmodemControls.SOH, p_bNumber, p_bComplement}.Concat(p_abData).Concat(p_abCrc).ToArray()
    End Function

    ''' <summary>
    ''' Drops bytes until p_bByte arrives. The 5 s ReadTimeout from PortPair.Open makes ReadByte
    ''' throw if it never comes, which fails the test.
    ''' </summary>
    Private Shared Sub ReadUntil(ByVal p_oPort As SerialPort, ByVal p_bByte As Byte)
        Do Until p_oPort.ReadByte() = p_bByte
        Loop
    End Sub

    <Fact>
    Public Sub ModuleThatDoesNotAnswer()
        Dim l_oMain As F_Main = Main()
        Using l_oPair As New PortPair()
            ' Nothing listens on the Far end, so no banner comes: beginComm gives False, and so
            ' does checkShell.
            Assert.False(OnUi(Function() l_oMain.beginComm(l_oPair.Near, "38400")))
            Assert.False(OnUi(Function() l_oMain.checkShell()))
            ' A command then reports the error and searches for the module again.
            Dim l_oClick As IAsyncResult = Click(l_oMain.a_ButtonErase)
            Answer(Dialog(), "OK")
            Assert.Equal("Communication error! try to reconnect.", Message())
            Finish(l_oClick)
        End Using
        Assert.Equal(MODULEPORT, l_oMain.a_StatusBar.Items(0).Text)
        Assert.Equal(MODULENAME, l_oMain.a_StatusBar.Items(2).Text)
    End Sub

    <Fact>
    Public Sub ConnectOptionsKeepTheChoiceWhenTheyRegainFocus()
        ' BeginInvoke shows the dialog modally on the main window's thread, where Dialog() can
        ' find it.
        Dim l_oShow As IAsyncResult = Main().BeginInvoke(New Func(Of DialogResult)(Function() My.Forms.D_ConnectOptions.ShowDialog()))
        Dim l_oOptions As D_ConnectOptions = Dialog()
        ' The user picks 9600, visits another window and comes back to the dialog.
        OnUi(Function()
                 l_oOptions.a_ComboSpeed.SelectedIndex = 0
                 ' Reflection raises Activated as a return from another window would. The
                 ' assertion below shows the handler keeps index 0, "9600", instead of resetting
                 ' the choice.
                 GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(l_oOptions, {EventArgs.Empty})
                 Return True
             End Function)
        Assert.Equal("9600", l_oOptions.a_ComboSpeed.Text)
        Answer(l_oOptions, "connect")
        Finish(l_oShow)
    End Sub

    <Fact>
    Public Sub BannerGivesNameAndSizeThatFileToMemoryKeeps()
        Dim l_oMain As F_Main = Main()
        Dim l_osEmpty As String = TempFile("empty.dat")
        Dim l_osLarge As String = TempFile("large.dat")
        File.WriteAllBytes(l_osEmpty, New Byte() {})
        ' New Byte(128 * 1024) {} has upper bound 131072, so the file is 131073 bytes, one more
        ' than 128 KB.
        File.WriteAllBytes(l_osLarge, New Byte(128 * 1024) {})
        Using l_oPair As New PortPair(), l_oModule As SerialPort = l_oPair.Open(l_oPair.Far)
            ' The banner is written from the Far end 150 ms later, while beginComm is already
            ' waiting on Near; it claims a 128 KB module.
            Dim l_oBanner As Task = Task.Delay(150).ContinueWith(Sub() l_oModule.Write(vbLf & vbCr & " MemoryTool (128KB)" & vbLf & vbCr & ">"))
            Assert.True(OnUi(Function() l_oMain.beginComm(l_oPair.Near, "9600")))
            Assert.Equal("9600", l_oMain.a_StatusBar.Items(1).Text)
            Assert.Equal("MemoryTool (128KB)", l_oMain.a_StatusBar.Items(2).Text)

            ' An empty file is not sent, nor one larger than the 128 KB.
            Dim l_oClick As IAsyncResult = Click(l_oMain.a_ButtonSend)
            Answer(Dialog(), "Open", l_osEmpty)
            Finish(l_oClick)
            l_oClick = Click(l_oMain.a_ButtonSend)
            Answer(Dialog(), "Open", l_osLarge)
            Assert.Equal("File to large for MemoryTool!", Message())
            Finish(l_oClick)
            ' No byte reached the module end, so neither file started a transfer.
            Assert.Equal(0, l_oModule.BytesToRead)
        End Using
        Finish(Click(l_oMain.mnuReconnect))
    End Sub

    <Fact>
    Public Sub CrcAndChecksumOfXmodem()
        Dim l_oXmodem As New XmodemTransceiver()
        ' &H31C3 is the standard CRC-16/XMODEM check value of "123456789", given high byte first.
        Assert.Equal(New Byte() {&H31, &HC3}, l_oXmodem.CalculateCRC(Text.Encoding.ASCII.GetBytes("123456789"), 9))
        ' 200 + 100 = 300, and its low byte is 300 - 256 = 44.
        Assert.Equal(New Byte() {44}, l_oXmodem.CalculateCS(New Byte() {200, 100}, 2))
    End Sub

    <Fact>
    Public Sub ReceiveNaksBadPacketsAndTakesEachGoodOneOnce()
        Dim l_oXmodem As New XmodemTransceiver()
        Dim l_abBad() As Byte = Enumerable.Repeat(CByte(&H55), 128).ToArray()
        Dim l_abGood() As Byte = Enumerable.Range(0, 128).Select(Function(i) CByte(i + 32)).ToArray()
        Using l_oPair As New PortPair(), l_oNear As SerialPort = l_oPair.Open(l_oPair.Near), l_oSender As SerialPort = l_oPair.Open(l_oPair.Far)
            l_oXmodem.setSerialInterface(l_oNear)
            l_oXmodem.initReceive()
            Dim l_oReceive As Task(Of Short) = Task.Run(Function() l_oXmodem.receivePacket())
            ReadUntil(l_oSender, XmodemTransceiver.XmodemControls.CRCSTART)
            ' A number that does not match its complement, then a wrong CRC.
            l_oSender.Write(Packet(1, 1, l_abBad, l_oXmodem.CalculateCRC(l_abBad, 128)), 0, 133)
            ReadUntil(l_oSender, XmodemTransceiver.XmodemControls.NACK)
            l_oSender.Write(Packet(1, 254, l_abBad, New Byte() {&H5B, &H66}), 0, 133)
            ReadUntil(l_oSender, XmodemTransceiver.XmodemControls.NACK)
            l_oSender.Write(Packet(1, 254, l_abGood, l_oXmodem.CalculateCRC(l_abGood, 128)), 0, 133)
            ReadUntil(l_oSender, XmodemTransceiver.XmodemControls.ACK)
            ' receivePacket returns OK only after the good packet, and getData's first 128 bytes
            ' hold it.
            Assert.Equal(XmodemTransceiver.XmodemErrors.OK, l_oReceive.Result)
            Assert.Equal(l_abGood, l_oXmodem.getData().Take(128))

            ' The same packet again, as after a lost ACK, is acknowledged and skipped.
            l_oReceive = Task.Run(Function() l_oXmodem.receivePacket())
            ' A repeat of packet 1 gets an ACK but does not end receivePacket. It returns only
            ' after packet 2, whose data then fills getData's first 128 bytes.
            l_oSender.Write(Packet(1, 254, l_abGood, l_oXmodem.CalculateCRC(l_abGood, 128)), 0, 133)
            ReadUntil(l_oSender, XmodemTransceiver.XmodemControls.ACK)
            l_oSender.Write(Packet(2, 253, l_abBad, l_oXmodem.CalculateCRC(l_abBad, 128)), 0, 133)
            ReadUntil(l_oSender, XmodemTransceiver.XmodemControls.ACK)
            Assert.Equal(XmodemTransceiver.XmodemErrors.OK, l_oReceive.Result)
            Assert.Equal(l_abBad, l_oXmodem.getData().Take(128))
        End Using
    End Sub

    <Fact>
    Public Sub ReceiveAbortsOnCancelAndOnSilence()
        Dim l_oXmodem As New XmodemTransceiver()
        Using l_oPair As New PortPair(), l_oNear As SerialPort = l_oPair.Open(l_oPair.Near), l_oSender As SerialPort = l_oPair.Open(l_oPair.Far)
            l_oXmodem.setSerialInterface(l_oNear)
            l_oXmodem.initReceive()
            Dim l_oReceive As Task(Of Short) = Task.Run(Function() l_oXmodem.receivePacket())
            ReadUntil(l_oSender, XmodemTransceiver.XmodemControls.CRCSTART)
            l_oSender.Write(New Byte() {XmodemTransceiver.XmodemControls.CAN}, 0, 1)
            Assert.Equal(XmodemTransceiver.XmodemErrors.ABORT, l_oReceive.Result)
            ' The receiver cancels in turn.
            ReadUntil(l_oSender, XmodemTransceiver.XmodemControls.CAN)

            ' On silence the start signal goes out again, then as NACK for checksums, and at the end
            ' the sender gets a cancel.
            l_oXmodem.initReceive()
            ' The sender stays silent this time, so receivePacket blocks until it gives up.
            ' ReadUntil below skips the repeated start bytes.
            Assert.Equal(XmodemTransceiver.XmodemErrors.ABORT, l_oXmodem.receivePacket())
            ReadUntil(l_oSender, XmodemTransceiver.XmodemControls.NACK)
            ReadUntil(l_oSender, XmodemTransceiver.XmodemControls.CAN)
        End Using
    End Sub

    <Fact>
    Public Sub DumpPagesAndQuarterLabelsFollowTheSize()
        Dim l_oDump As New F_Dump()
        l_oDump.initScrollBar(&H40000)
        ' Maximum - LargeChange + 1 is the highest value a user can scroll to. That gives
        ' positions 0 to &H3FF, i.e. 1024 pages of 256 bytes for &H40000.
        Assert.Equal(&H3FF, l_oDump.a_Scroll.Maximum - l_oDump.a_Scroll.LargeChange + 1)
        ' Labels sit at 0, 1/4, 1/2 and 3/4 of &H40000, and the last label is the final address,
        ' &H3FFFF.
        Assert.Equal({"0x0", "0x10000", "0x20000", "0x30000", "0x3FFFF"}, {l_oDump.a_LStart.Text, l_oDump.a_L1quart.Text, l_oDump.a_L2quart.Text, l_oDump.a_L3quart.Text, l_oDump.a_L4quart.Text})
        ' "G" is not a base-10 digit, and an empty string has no digits, so both conversions give
        ' "Error".
        Assert.Equal("Error", l_oDump.BaseConvert("12G", 10, 16))
        Assert.Equal("Error", l_oDump.BaseConvert("", 10, 16))
    End Sub
End Class
