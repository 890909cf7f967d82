Option Strict Off
Option Explicit On
Imports System.IO.Ports


''' <summary>
''' Interface Xmodem
''' </summary>
''' <remarks></remarks>
Friend Class XmodemTransceiver
    'Konstanten zur Initialisierung des Kommunikationsprogrammes
    Private a_bDataMode As Boolean
    Private a_sPacketNumber As Short
    Private a_oSerialPort As SerialPort
    ''' <summary>
    ''' Upper bound 128 gives 129 elements (0 to 128). Only the first 128 are sent or filled. An
    ''' array passed to setData must hold at least 128 bytes.
    ''' </summary>
    Private a_abtPacketBuffer(XMODEMPACKETSIZE) As Byte

    'Konstanten zur Steuerung des Kommunikationsprogrammes
    Private Const XMODEMPACKETSIZE As Short = 128
    Private Const CRC As Boolean = True
    Private Const CS As Boolean = False

    Private Const CRC_TO_CS_CHANGE As Short = 10

    'Controls for Xmodem
    Public Enum XmodemControls
        CTRL_C = &H3 'Abort transmission
        ACK = &H6 'Last packet received correct
        CRCSTART = &H43 'Start condition check by CRC
        NACK = &H15 'Last packet received failed
        EOT = &H4 'End of transmission
        SOH = &H1 'Indicate start of packet
        CAN = &H18
        EOF = &H1A
    End Enum

    'Errors from the sender - reciever process
    Public Enum XmodemErrors
        OK = 1
        EOT = 0
        ABORT = -1
        TIMEOUT = -2
        INVALIDNUMBER = -3
        INVALIDCS = -4
        REPEATED = -5
    End Enum

    Private Const XMODEM_RECEIVE_TIMEOUT As Short = 30
    Private Const COMM_READ_TIMEOUT As Short = 1000 'ms

    'Initialisierung zum Senden
    Private Sub Sleep(ByVal dwMilliseconds As Integer)
        System.Threading.Thread.Sleep(dwMilliseconds)
    End Sub


    'Initialisierung Kommunikationsstack XModem
    Public Sub New()

    End Sub

    Public Sub setSerialInterface(ByRef p_oSerialPort As SerialPort)
        a_oSerialPort = p_oSerialPort
    End Sub

    Public Sub setData(ByRef p_Data() As Byte)
        ' Stores the caller's array reference, not a copy. Received packets overwrite that same
        ' array, and getData returns it.
        a_abtPacketBuffer = p_Data
    End Sub

    Public Function getData() As Byte()
        getData = a_abtPacketBuffer
    End Function

    Public ReadOnly Property PacketNumber() As Byte
        Get
            ' Low 8 bits only, so the start value -1 reads as 255.
            PacketNumber = CByte(a_sPacketNumber And &HFF)
        End Get
    End Property


    Public Function readByteFromSerialInterface() As Byte
        Dim i_sTime As Short

        ' LOOP until data has arrived or timeout has been reached
        Do
            ' The limit counts loop passes, not measured time. Each Sleep(1) may last longer than
            ' 1 ms.
            If a_oSerialPort.BytesToRead > 0 Then Exit Do
            i_sTime = i_sTime + 1

            ' Waited too long for something to happen, report a timeout
            If i_sTime > COMM_READ_TIMEOUT Then
                ' Transmission timed out
                Err.Raise(0)
            Else
                'Wait a little bit
                Sleep(1)
            End If
        Loop

        'There's data in the queue, fetch it
        readByteFromSerialInterface = a_oSerialPort.ReadByte
    End Function


    Public Function initSend() As Short
        'Initialisierung der Kommunikationsparameter
        a_bDataMode = CRC
        a_sPacketNumber = 0 'Initalisierung der Paketnummer

        'Serial portbuffer löchen
        a_oSerialPort.DiscardInBuffer()

        Dim b As Byte
        ' Bytes other than 'C', NACK, CTRL_C or CAN are ignored. A read timeout raises an error
        ' that this method does not handle.
        Do 'Warte bis der Empfänger den Handshake startet
            'Receive the next byte
            b = readByteFromSerialInterface()

            'Determine if it is the CRC start signal
            If b = XmodemControls.CRCSTART Then
                a_bDataMode = CRC
                initSend = XmodemErrors.OK
                Exit Function

                'Determine if it is the Checksum start signal
            ElseIf b = XmodemControls.NACK Then
                a_bDataMode = CS
                initSend = XmodemErrors.OK
                Exit Function
            End If
        Loop Until (b = XmodemControls.CTRL_C) Or (b = XmodemControls.CAN) 'Receiver aborts transmission

        'Abort transmission
        cancelCommunication()
        initSend = XmodemErrors.ABORT
    End Function

    Public Function sendPacket() As Short
        Dim btControl As Byte

        ' Drops stale input so the reply read next belongs to this packet.
        a_oSerialPort.DiscardInBuffer()
        'Zunächst das Paket versenden
        'Dann Kontrolle auf OK, anschliessen event ack oder nack bearbeiten
        a_sPacketNumber = a_sPacketNumber + 1
        Do
            writePacket()

            btControl = readByteFromSerialInterface()

            'Determine if abort requested of incomplete transmission
            If (btControl = XmodemControls.CTRL_C) Or (btControl = XmodemControls.CAN) Then

                cancelCommunication()
                sendPacket = XmodemErrors.ABORT
                Exit Function
            End If
        Loop Until btControl = XmodemControls.ACK
        sendPacket = XmodemErrors.OK
    End Function

    Private Sub writePacket()
        ' Packet numbers go on modulo 256: after 255, the next packet goes out as number 0.
        If a_sPacketNumber > 255 Then a_sPacketNumber = 0
        'Paketumgebung aufbereiten
        a_oSerialPort.Write(New Byte() {XmodemControls.SOH}, 0, 1)
        a_oSerialPort.Write(New Byte() {CByte(a_sPacketNumber And &HFF)}, 0, 1)
        a_oSerialPort.Write(New Byte() {CByte((a_sPacketNumber Xor &HFF) And &HFF)}, 0, 1)

        'Nutzdaten aufbereiten
        a_oSerialPort.Write(a_abtPacketBuffer, 0, XMODEMPACKETSIZE)
        ' Evaluates as (a_bDataMode = CS) = True.
        If a_bDataMode = CS = True Then
            'Write one byte
            a_oSerialPort.Write(CalculateCS(a_abtPacketBuffer, XMODEMPACKETSIZE), 0, 1)
        ElseIf a_bDataMode = CRC = True Then
            'Write two bytes
            a_oSerialPort.Write(CalculateCRC(a_abtPacketBuffer, XMODEMPACKETSIZE), 0, 2)
        End If
    End Sub

    Public Sub finishSend()
        ' Sent once, and no acknowledgement is awaited here.
        a_oSerialPort.Write(New Byte() {XmodemControls.EOT}, 0, 1)
    End Sub

    Public Sub initReceive()
        'Initialisieren
        Sleep(500)
        a_bDataMode = CRC
        ' -1 marks that no packet has arrived yet. While it holds, receivePacket sends the start
        ' signal on each pass.
        a_sPacketNumber = -1 'Der Wert -1 wird als Start definiert

        'Portbuffer der SerialPort löchen ##################################################################################################
        a_oSerialPort.DiscardInBuffer()

    End Sub


    Public Function receivePacket() As Short
        Dim btControl As Byte
        Dim sCrcTimeout As Short
        Dim sTimeOutCounter As Short
        Dim sWaits As Short
        Dim sPacketStatus As Short

        sCrcTimeout = 0
        Do
            'Warte bis Daten im SerialInputStream sind
            ' sende CRC-Signal
            If a_sPacketNumber = -1 Then
                'Senden des CrcStart Signales
                If a_bDataMode = CRC Then
                    a_oSerialPort.Write(New Byte() {XmodemControls.CRCSTART}, 0, 1)
                    'Senden des ChecksumStart Signales
                Else
                    a_oSerialPort.Write(New Byte() {XmodemControls.NACK}, 0, 1)
                End If

                'Der erste Wechsel auf Checksumme gibt dem Sender die Chance zuzuschlagen
                sCrcTimeout = sCrcTimeout + 1
                ' Counts loop passes while still in the start state. After 10 of them, NACK is
                ' sent instead of 'C', which asks for checksum mode.
                If sCrcTimeout > CRC_TO_CS_CHANGE Then
                    a_bDataMode = CS
                End If
            End If

            'Auf Antwort warten
            sTimeOutCounter = 0
            While a_oSerialPort.BytesToRead = 0
                Sleep(10)
                sTimeOutCounter = sTimeOutCounter + 1
                ' 30 passes of Sleep(10) take at least about 300 ms. Then the next pass of the Do
                ' loop waits again, in the start state after sending the start signal again. After
                ' 2 * CRC_TO_CS_CHANGE such waits the sender gets a cancel and ABORT is returned.
                If sTimeOutCounter > XMODEM_RECEIVE_TIMEOUT Then
                    sWaits = sWaits + 1
                    If sWaits > 2 * CRC_TO_CS_CHANGE Then
                        cancelCommunication()
                        Return XmodemErrors.ABORT
                    End If
                    Exit While
                End If
            End While

            'Auswerten des erhaltenen Zeichens
            While a_oSerialPort.BytesToRead > 0
                btControl = readByteFromSerialInterface()
                ' Only errors after this point, including a read timeout from
                ' readByteFromSerialInterface, are turned into ABORT.
                On Error GoTo ErrorAbort
                'SOH Modus, Paket fertig im Puffer einlesen
                If btControl = XmodemControls.SOH Then
                    ' A bad packet is answered with NACK, and reading continues so the sender can
                    ' repeat it.
                    sPacketStatus = readPacket()
                    If sPacketStatus = XmodemErrors.OK Then
                        'Quittieren und Empfangen bestätigen
                        a_oSerialPort.Write(New Byte() {XmodemControls.ACK}, 0, 1)
                        Return XmodemErrors.OK
                    ElseIf sPacketStatus = XmodemErrors.REPEATED Then
                        a_oSerialPort.Write(New Byte() {XmodemControls.ACK}, 0, 1)
                    Else
                        a_oSerialPort.Write(New Byte() {XmodemControls.NACK}, 0, 1)
                    End If
                    'Ende der Übertragung
                ElseIf btControl = XmodemControls.EOT Then
                    Return XmodemErrors.EOT

                    'Abbruch der Übertragung
                ElseIf (btControl = XmodemControls.CTRL_C) Or (btControl = XmodemControls.CAN) Then
                    cancelCommunication()
                    Return XmodemErrors.ABORT
                End If
            End While
        Loop Until (btControl = XmodemControls.CTRL_C) Or (btControl = XmodemControls.CAN)

ErrorAbort:
        Return XmodemErrors.ABORT
    End Function

    Public Function readPacket() As Short
        Dim sCounter As Short
        Dim btPacketNumber As Byte
        Dim abtCheckAddition() As Byte


        'Paketumgebung aufbereiten
        'SOH wurde bereits empfangen (siehe hot-spot loop im aufrufenden Programm
        'receivePacket())
        btPacketNumber = CByte(a_oSerialPort.ReadByte)
        ' Not on a Byte gives its complement, so the second byte must be 255 minus the number. For
        ' example, packet 1 must be followed by 254.
        If (Not btPacketNumber) <> a_oSerialPort.ReadByte Then
            Return XmodemErrors.INVALIDNUMBER
        End If

        'Datenpaket in den Puffer einlesen
        For sCounter = 1 To XMODEMPACKETSIZE
            a_abtPacketBuffer(sCounter - 1) = readByteFromSerialInterface()
        Next

        'Checksumme überprüfen
        If Not a_bDataMode Then
            If readByteFromSerialInterface() <> CalculateCS(a_abtPacketBuffer, XMODEMPACKETSIZE)(0) Then
                Return XmodemErrors.INVALIDCS
            End If
        ElseIf a_bDataMode Then
            'Auslesen, ausrechnen und vergleichen des ersten Bytes
            abtCheckAddition = CalculateCRC(a_abtPacketBuffer, XMODEMPACKETSIZE)
            If readByteFromSerialInterface() <> abtCheckAddition(0) Then
                Return XmodemErrors.INVALIDCS
            End If

            'Auslesen, ausrechnen und vergleichen des zweiten Bytes
            If readByteFromSerialInterface() <> abtCheckAddition(1) Then
                Return XmodemErrors.INVALIDCS
            End If
        End If
        ' A packet with the previous packet's number again was sent once more because its ACK got
        ' lost: it is acknowledged, but its data are not handed on a second time.
        If btPacketNumber = a_sPacketNumber Then Return XmodemErrors.REPEATED
        ' The number also ends the -1 start state, so the start signal is not sent again.
        a_sPacketNumber = btPacketNumber
        readPacket = XmodemErrors.OK
    End Function

    Public Sub finishReceive()
        a_oSerialPort.Write(New Byte() {XmodemControls.ACK}, 0, 1)
    End Sub

    Public Sub cancelCommunication()
        'Abort transmission
        a_oSerialPort.Write(New Byte() {XmodemControls.CAN}, 0, 1)
        a_oSerialPort.Write(New Byte() {XmodemControls.CAN}, 0, 1)
        a_oSerialPort.Write(New Byte() {XmodemControls.CAN}, 0, 1)
    End Sub


    Public Function CalculateCS(ByRef p_abtData() As Byte, ByVal p_iDataLength As Short) As Byte()
        Dim btCS As Byte
        Dim sCounter As Short

        For sCounter = 1 To p_iDataLength
            ' Sum modulo 256. For example, bytes 200 and 100 give 300 And &HFF = 44.
            btCS = CByte((CInt(btCS) + p_abtData(sCounter - 1)) And &HFF)
        Next
        Return New Byte() {btCS}
    End Function

    Public Function CalculateCRC(ByRef p_abtData() As Byte, ByVal p_iDataLength As Short) As Byte()
        Dim wCRC As Integer
        Dim sCounter As Short
        Dim sIndex As Short

        'CRC-Wert generieren (alten Wert mit XODER mit dem Wert der folgenden Operation neu generieren)
        For sIndex = 1 To p_iDataLength
            ' Multiplication binds tighter than Xor, so the data byte is shifted into the high
            ' byte before the Xor. This is the XMODEM CRC-16: polynomial &H1021, start value 0.
            wCRC = (wCRC Xor p_abtData(sIndex - 1) * 256) And &HFFFF
            For sCounter = 1 To 8
                If (wCRC And &H8000) Then
                    wCRC = ((wCRC * 2) And &HFFFF) Xor &H1021
                Else
                    wCRC = (wCRC * 2) And &HFFFF
                End If
            Next
        Next
        'Byte() zurückgeben
        Return New Byte() {CByte((wCRC And &HFF00) / 256), CByte(wCRC And &HFF)}
    End Function


End Class
