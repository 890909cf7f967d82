'****************************************************************************************************
' MemoryTool stand-in: a plain stand-in for the MemoryTool device, a 256 KB memory module with a
' small command shell, so that MemoryToolController can be run and tested without the module.
' It talks on standard input and output, which stubs/with-memorytool.sh connects to a
' pseudo-terminal linked at the port given as the first argument. Each open of that port is a reset.
'****************************************************************************************************
Option Strict Off
Option Explicit On

Module MemoryTool
    Private Const MEMORYSIZE As Integer = &H40000
    Private Const BANNER As String = " MemoryTool (256KB)"
    Private Const VERSIONLINE As String = "MemoryTool stand-in, version 1.0"
    Private Const PACKETSIZE As Integer = 128
    Private Const XMODEMTIMEOUT As Integer = 10000 'ms

    Private Const SOH As Byte = &H1
    Private Const EOT As Byte = &H4
    Private Const ACK As Byte = &H6
    Private Const NACK As Byte = &H15
    Private Const CAN As Byte = &H18
    Private Const CRCSTART As Byte = &H43
    Private Const EOF As Byte = &H1A

    Private Const O_RDWR As Integer = &H2
    Private Const O_NOCTTY As Integer = &H100
    Private Const IN_OPEN As UInteger = &H20
    Private Const TCIFLUSH As Integer = 0

    Private Declare Function inotify_init Lib "libc.so.6" () As Integer
    Private Declare Function inotify_add_watch Lib "libc.so.6" (ByVal fd As Integer, ByVal path As String, ByVal mask As UInteger) As Integer
    Private Declare Function libc_open Lib "libc.so.6" Alias "open" (ByVal path As String, ByVal flags As Integer) As Integer
    Private Declare Function libc_read Lib "libc.so.6" Alias "read" (ByVal fd As Integer, ByVal buf() As Byte, ByVal count As IntPtr) As IntPtr
    Private Declare Function tcflush Lib "libc.so.6" (ByVal fd As Integer, ByVal queue As Integer) As Integer

    Private g_abMemory(MEMORYSIZE - 1) As Byte
    Private g_oInput As New BlockingCollection(Of Byte)
    Private g_oOutput As Stream
    Private g_iPortFd As Integer
    Private g_iResets As Integer
    Private g_iResetsSeen As Integer

    ' Thrown out of any wait when the port was opened again, to drop what was going on.
    Private Class ResetException
        Inherits Exception
    End Class

    Sub Main(ByVal args() As String)
        Dim l_iWatch As Integer

        For l_iIndex As Integer = 0 To MEMORYSIZE - 1
            g_abMemory(l_iIndex) = &HFF
        Next
        g_oOutput = Console.OpenStandardOutput()
        ' Held open so that the pseudo-terminal outlives the program's Close and reopen.
        g_iPortFd = libc_open(args(0), O_RDWR Or O_NOCTTY)
        l_iWatch = inotify_init()
        If g_iPortFd < 0 Or l_iWatch < 0 Or inotify_add_watch(l_iWatch, args(0), IN_OPEN) < 0 Then
            Console.Error.WriteLine("MemoryTool stand-in: cannot watch " & args(0))
            Environment.Exit(1)
        End If
        StartThread(Sub() WatchOpens(l_iWatch))
        StartThread(AddressOf ReadInput)
        Console.Error.WriteLine("MemoryTool stand-in ready on " & args(0))

        Do
            Try
                RunShell()
            Catch ex As ResetException
                ' Output still on its way from before the reset is dropped, then the banner follows.
                Thread.Sleep(150)
                tcflush(g_iPortFd, TCIFLUSH)
                While g_oInput.TryTake(Nothing)
                End While
                g_iResetsSeen = Volatile.Read(g_iResets)
                Send(vbLf & vbCr & BANNER & vbLf & vbCr & ">")
            End Try
        Loop
    End Sub

    Private Sub StartThread(ByVal p_oWork As ThreadStart)
        Dim l_oThread As New Thread(p_oWork)
        l_oThread.IsBackground = True
        l_oThread.Start()
    End Sub

    Private Sub WatchOpens(ByVal p_iWatch As Integer)
        Dim l_abEvents(1023) As Byte
        Do
            ' A read that a signal interrupts gives no event.
            If libc_read(p_iWatch, l_abEvents, New IntPtr(l_abEvents.Length)).ToInt64() > 0 Then
                Interlocked.Increment(g_iResets)
                ' Frees a reply that blocks because the program closed the port without reading it.
                tcflush(g_iPortFd, TCIFLUSH)
            End If
        Loop
    End Sub

    Private Sub ReadInput()
        Dim l_oInput As Stream = Console.OpenStandardInput()
        Dim l_abBuffer(4095) As Byte
        Dim l_iCount As Integer
        Do
            l_iCount = l_oInput.Read(l_abBuffer, 0, l_abBuffer.Length)
            If l_iCount <= 0 Then Environment.Exit(0)
            For l_iIndex As Integer = 0 To l_iCount - 1
                g_oInput.Add(l_abBuffer(l_iIndex))
            Next
        Loop
    End Sub

    ' The next byte from the program, or -1 when none came within p_iTimeout ms (-1: no limit).
    Private Function NextByte(ByVal p_iTimeout As Integer) As Integer
        Dim l_bByte As Byte
        Dim l_oWatch As Stopwatch = Stopwatch.StartNew()
        Do
            If Volatile.Read(g_iResets) <> g_iResetsSeen Then Throw New ResetException()
            If g_oInput.TryTake(l_bByte, 20) Then Return l_bByte
        Loop While p_iTimeout < 0 Or l_oWatch.ElapsedMilliseconds < p_iTimeout
        Return -1
    End Function

    Private Sub Send(ByVal p_abData() As Byte)
        g_oOutput.Write(p_abData, 0, p_abData.Length)
        g_oOutput.Flush()
    End Sub

    Private Sub Send(ByVal p_osText As String)
        Send(Text.Encoding.GetEncoding(28591).GetBytes(p_osText))
    End Sub

    Private Sub SendLine(ByVal p_osText As String)
        Send(p_osText & vbLf & vbCr)
    End Sub

    ' Echoes each character, a CR as CR LF, then runs the line and shows the prompt.
    Private Sub RunShell()
        Dim l_iByte As Integer
        Dim l_osLine As String = ""
        Do
            l_iByte = NextByte(-1)
            If l_iByte = 13 Then
                Send(vbCr & vbLf)
                If l_osLine.Trim() <> "" Then RunCommand(l_osLine.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries))
                l_osLine = ""
                Send(">")
            ElseIf l_iByte <> 10 Then
                Send(New Byte() {CByte(l_iByte)})
                l_osLine = l_osLine & Chr(l_iByte)
            End If
        Loop
    End Sub

    Private Sub RunCommand(ByVal p_aosWords() As String)
        Dim l_iAddress, l_iCount As Integer
        Dim l_bHasCount As Boolean = p_aosWords.Length = 3 AndAlso Integer.TryParse(p_aosWords(2), l_iCount)
        Dim l_bHasAddress As Boolean = p_aosWords.Length >= 2 AndAlso Integer.TryParse(p_aosWords(1), l_iAddress) AndAlso l_iAddress >= 0
        Dim l_bInRange As Boolean = l_bHasAddress AndAlso l_bHasCount AndAlso l_iCount >= 0 AndAlso l_iAddress + l_iCount <= MEMORYSIZE

        Select Case p_aosWords(0)
            Case "version"
                SendLine(VERSIONLINE)
            Case "erase", "write", "read", "dump", "send"
                If Not l_bInRange Then
                    SendLine("error: address or length out of range")
                    Exit Sub
                End If
                Select Case p_aosWords(0)
                    Case "erase"
                        For l_iIndex As Integer = l_iAddress To l_iAddress + l_iCount - 1
                            g_abMemory(l_iIndex) = &HFF
                        Next
                    Case "write"
                        For l_iIndex As Integer = l_iAddress To l_iAddress + l_iCount - 1
                            g_abMemory(l_iIndex) = CByte(NextByte(-1))
                        Next
                    Case "read"
                        Dim l_abData(l_iCount - 1) As Byte
                        Array.Copy(g_abMemory, l_iAddress, l_abData, 0, l_iCount)
                        Send(l_abData)
                        Send(vbLf & vbCr)
                    Case "dump"
                        Dump(l_iAddress, l_iCount)
                    Case "send"
                        SendXmodem(l_iAddress, l_iCount)
                End Select
            Case "load"
                If l_bHasAddress AndAlso p_aosWords.Length = 2 AndAlso l_iAddress < MEMORYSIZE Then
                    LoadXmodem(l_iAddress)
                Else
                    SendLine("error: address out of range")
                End If
            Case Else
                SendLine("error: unknown command " & p_aosWords(0))
        End Select
    End Sub

    Private Sub Dump(ByVal p_iAddress As Integer, ByVal p_iCount As Integer)
        Dim l_oText As New Text.StringBuilder("Address   00 01 02 03 04 05 06 07 08 09 0A 0B 0C 0D 0E 0F" & vbLf & vbCr)
        Dim l_osChars As String
        For l_iLine As Integer = p_iAddress To p_iAddress + p_iCount - 1 Step 16
            l_osChars = ""
            l_oText.Append(l_iLine.ToString("X8") & " ")
            For l_iIndex As Integer = l_iLine To Math.Min(l_iLine + 15, p_iAddress + p_iCount - 1)
                l_oText.Append(" " & g_abMemory(l_iIndex).ToString("X2"))
                l_osChars = l_osChars & If(g_abMemory(l_iIndex) >= 32 And g_abMemory(l_iIndex) < 127, Chr(g_abMemory(l_iIndex)), ".")
            Next
            l_oText.Append("  " & l_osChars & vbLf & vbCr)
        Next
        Send(l_oText.ToString())
    End Sub

    ' The XMODEM packet number p_iNumber (low byte, then its complement) with 128 bytes of
    ' p_abData from p_iStart, padded with EOF, and its CRC-16 (high byte first) or checksum.
    Private Function Packet(ByVal p_iNumber As Integer, ByVal p_abData() As Byte, ByVal p_iStart As Integer, ByVal p_iEnd As Integer, ByVal p_bCrc As Boolean) As Byte()
        Dim l_abPacket(PACKETSIZE + 4) As Byte
        Dim l_iSum As Integer = 0
        l_abPacket(0) = SOH
        l_abPacket(1) = CByte(p_iNumber And &HFF)
        l_abPacket(2) = CByte(255 - l_abPacket(1))
        For l_iIndex As Integer = 0 To PACKETSIZE - 1
            l_abPacket(3 + l_iIndex) = If(p_iStart + l_iIndex < p_iEnd, p_abData(p_iStart + l_iIndex), EOF)
            l_iSum = l_iSum + l_abPacket(3 + l_iIndex)
        Next
        If p_bCrc Then
            Dim l_iCrc As Integer = Crc16(l_abPacket, 3, PACKETSIZE)
            l_abPacket(PACKETSIZE + 3) = CByte(l_iCrc >> 8)
            l_abPacket(PACKETSIZE + 4) = CByte(l_iCrc And &HFF)
            Return l_abPacket
        End If
        l_abPacket(PACKETSIZE + 3) = CByte(l_iSum And &HFF)
        ReDim Preserve l_abPacket(PACKETSIZE + 3)
        Return l_abPacket
    End Function

    ' CRC-16 of XMODEM: polynomial &H1021, start value 0.
    Private Function Crc16(ByVal p_abData() As Byte, ByVal p_iStart As Integer, ByVal p_iCount As Integer) As Integer
        Dim l_iCrc As Integer = 0
        For l_iIndex As Integer = p_iStart To p_iStart + p_iCount - 1
            l_iCrc = l_iCrc Xor (CInt(p_abData(l_iIndex)) << 8)
            For l_iBit As Integer = 1 To 8
                l_iCrc = If((l_iCrc And &H8000) <> 0, (l_iCrc << 1) Xor &H1021, l_iCrc << 1) And &HFFFF
            Next
        Next
        Return l_iCrc
    End Function

    ' XMODEM sender of p_iCount bytes from p_iAddress.
    Private Sub SendXmodem(ByVal p_iAddress As Integer, ByVal p_iCount As Integer)
        Dim l_iReply As Integer
        Dim l_abPacket() As Byte
        Do
            l_iReply = NextByte(XMODEMTIMEOUT)
            If l_iReply < 0 Or l_iReply = CAN Then Exit Sub
        Loop Until l_iReply = CRCSTART Or l_iReply = NACK
        Dim l_bCrc As Boolean = l_iReply = CRCSTART

        For l_iNumber As Integer = 1 To (p_iCount + PACKETSIZE - 1) \ PACKETSIZE
            l_abPacket = Packet(l_iNumber, g_abMemory, p_iAddress + (l_iNumber - 1) * PACKETSIZE, p_iAddress + p_iCount, l_bCrc)
            Do
                Send(l_abPacket)
                ' A NACK sends the packet again; other bytes are not an answer.
                Do
                    l_iReply = NextByte(XMODEMTIMEOUT)
                    If l_iReply < 0 Or l_iReply = CAN Then Exit Sub
                Loop Until l_iReply = ACK Or l_iReply = NACK
            Loop Until l_iReply = ACK
        Next
        Do
            Send(New Byte() {EOT})
            Do
                l_iReply = NextByte(XMODEMTIMEOUT)
                If l_iReply < 0 Or l_iReply = CAN Then Exit Sub
            Loop Until l_iReply = ACK Or l_iReply = NACK
        Loop Until l_iReply = ACK
    End Sub

    ' XMODEM receiver (CRC-16) that stores the packets from p_iAddress on.
    Private Sub LoadXmodem(ByVal p_iAddress As Integer)
        Dim l_iByte As Integer
        Dim l_iExpected As Integer = 1
        Dim l_abPacket(PACKETSIZE + 4) As Byte
        Dim l_iTries As Integer = 0

        ' "C" at once and every half second until the first packet comes.
        Do
            If l_iTries * 500 >= XMODEMTIMEOUT Then Exit Sub
            Send(New Byte() {CRCSTART})
            l_iTries = l_iTries + 1
            l_iByte = NextByte(500)
        Loop While l_iByte < 0

        Do
            Select Case l_iByte
                Case SOH
                    l_abPacket(0) = SOH
                    For l_iIndex As Integer = 1 To PACKETSIZE + 4
                        l_iByte = NextByte(1000)
                        If l_iByte < 0 Then Exit For
                        l_abPacket(l_iIndex) = CByte(l_iByte)
                    Next
                    If l_iByte < 0 OrElse l_abPacket(1) + l_abPacket(2) <> 255 OrElse Crc16(l_abPacket, 3, PACKETSIZE) <> l_abPacket(PACKETSIZE + 3) * 256 + l_abPacket(PACKETSIZE + 4) Then
                        Send(New Byte() {NACK})
                    ElseIf l_abPacket(1) = (l_iExpected And &HFF) Then
                        If p_iAddress < MEMORYSIZE Then
                            Array.Copy(l_abPacket, 3, g_abMemory, p_iAddress, Math.Min(PACKETSIZE, MEMORYSIZE - p_iAddress))
                        End If
                        p_iAddress = p_iAddress + PACKETSIZE
                        l_iExpected = l_iExpected + 1
                        Send(New Byte() {ACK})
                    ElseIf l_abPacket(1) = ((l_iExpected - 1) And &HFF) Then
                        ' A repeated packet is acknowledged, not stored again.
                        Send(New Byte() {ACK})
                    Else
                        Send(New Byte() {NACK})
                    End If
                Case EOT
                    Send(New Byte() {ACK})
                    Exit Sub
                Case CAN
                    Exit Sub
            End Select
            l_iByte = NextByte(XMODEMTIMEOUT)
        Loop While l_iByte >= 0
    End Sub
End Module
