' Shows a 256-byte window of a memory device's contents, read over the serial port that F_Main
' holds. The scroll bar selects which block is shown. When a scroll ends, actualDump checks the
' device shell, sends a dump command for that block and lists the reply lines. initScrollBar must
' be called with the memory size first, so that the scroll range and the hex address labels match
' the device. BaseConvert produces those hex labels.
Option Strict Off
Option Explicit On

Imports System.IO.Ports

Friend Class F_Dump
	Inherits System.Windows.Forms.Form

	Private Sub Sleep(ByVal dwMilliseconds As Integer)
		System.Threading.Thread.Sleep(dwMilliseconds)
	End Sub

   Private Const DUMPSIZE As Short = 256

    'handler bei Scollbar
	Private Sub a_Scroll_Change(ByVal newScrollValue As Integer)
		Call actualDump()
	End Sub

    'handler bei Ok-Click
	Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
		Me.Hide()
	End Sub

	'****************************************************************************************************
	'Sub
	'       Name: initScrollBar
	'       Description:
    'Parameter: ByRef p_iMemorySize As Integer
	'Rückgabe:
	'****************************************************************************************************
	Public Sub initScrollBar(ByRef p_iMemorySize As Integer)
       a_Scroll.Minimum = 0
		' A WinForms scroll bar's Value can only reach Maximum - LargeChange + 1, so the highest
		' block index is size\256 - 1; for example, 2048 bytes gives blocks 0 to 7.
		a_Scroll.Maximum = (p_iMemorySize \ DUMPSIZE - 1) + a_Scroll.LargeChange - 1
		a_Scroll.Value = 0
		a_LStart.Text = "0x" & BaseConvert("0", 10, 16) 'value 0
		' For 2048 bytes the quarter labels read 0x200, 0x400 and 0x600, and the last label reads
		' 0x7FF.
		a_L1quart.Text = "0x" & BaseConvert(CStr(1 * ((p_iMemorySize) \ 4)), 10, 16) 'value 1 Quartil
		a_L2quart.Text = "0x" & BaseConvert(CStr(2 * ((p_iMemorySize) \ 4)), 10, 16) 'value 2 quartil()
		a_L3quart.Text = "0x" & BaseConvert(CStr(3 * ((p_iMemorySize) \ 4)), 10, 16) 'value 3 quartil()
		a_L4quart.Text = "0x" & BaseConvert(CStr(p_iMemorySize - 1), 10, 16) 'last address


	End Sub

	'****************************************************************************************************
	'Sub
	'       Name: actualDump
	'       Description:
    'Parameter:
	'Rückgabe:
	'****************************************************************************************************
	Public Sub actualDump()
		Dim l_line As String
		Dim l_dumpLine As String

		' If the shell check fails, no command is sent and the list keeps its old contents.
		If Not F_Main.checkShell() Then
			MsgBox("Communicationerror with memorydevice! try to reconnect")
			F_Main.autoConnect()
		Else

			a_ListDump.Items.Clear() 'clear Memoryview

			'send dump command
			F_Main.a_Comm.Write("dump " & CStr(a_Scroll.Value * DUMPSIZE) & " " & CStr(DUMPSIZE) & vbCr)
			l_line = "" 'delete serial buffer

            'wait 200ms for echo of transmitting Chars
			Sleep(200)

			' Reading stops once the buffer stays empty through the 100 ms wait at the end of a
			' pass.
			While F_Main.a_Comm.BytesToRead > 0

				l_line = l_line & Chr(F_Main.a_Comm.ReadByte)

                If InStr(l_line, vbCr) <> 0 Then

                    ' display output of dump
                    l_dumpLine = Mid(l_line, 1, InStr(l_line, vbCr) - 2) 'delete ETX and CMD
                    l_line = Mid(l_line, InStr(l_line, vbCr) + 1, Len(l_line)) 'delete echoline

                    ' Only lines beginning with "0" are listed, so the echoed command is skipped.
                    If Mid(l_dumpLine, 1, 1) = "0" Then
                        a_ListDump.Items.Add(l_dumpLine)
                    End If

                End If

                If F_Main.a_Comm.BytesToRead = 0 Then
                    Sleep(100)
                End If
            End While

        End If
	End Sub

	'****************************************************************************************************
	'Funk
	'       Name: BaseConvert
	'       Description:
	'Parameter:
	'Rückgabe:
	'****************************************************************************************************
	Public Function BaseConvert(ByRef NumIn As String, ByRef BaseIn As Byte, ByRef BaseOut As Byte) As String
		Dim cValue As Short
		Dim NumOut As String
        Dim DValue As Double
		Dim DRest As Double
		Dim NumUp As String
		Dim lp_Len, lp_Idx As Short
		Dim tChr As String

		NumOut = ""
		' Invalid arguments return the text "Error" rather than throwing.
		If NumIn = "" Or BaseIn < 2 Or BaseIn > 36 Or BaseOut < 1 Or BaseOut > 36 Then
			NumOut = "Error"
			GoTo basexit
		End If
		NumUp = UCase(NumIn)
		lp_Len = Len(NumUp)

		For lp_Idx = 1 To Len(NumUp)

			lp_Len = lp_Len - 1
			tChr = Mid(NumUp, lp_Idx, 1)
			cValue = 0

			' Letters A to Z map to the values 10 to 35.
			If Asc(tChr) > 64 And Asc(tChr) < 91 Then
				cValue = Asc(tChr) - 55
			End If
			' A value of 0 here means the character was not a letter, so it must be a digit.
			If cValue = 0 Then
				If Asc(tChr) < Asc("0") Or Asc(tChr) > Asc("9") Then
					NumOut = "Error" 'Bad input characters
					GoTo basexit
				End If
				cValue = CShort(Val(tChr))
			End If
			If cValue < 0 Or cValue > BaseIn - 1 Then
				NumOut = "Error" 'Bad input characters
				GoTo basexit
			End If
			' Adds each digit times its positional power; for example, "1F" in base 16 is 1*16 +
			' 15 = 31.
			DValue = DValue + (cValue * (BaseIn ^ lp_Len))

		Next lp_Idx

		Do 'Change the Number into another Base
			' Takes digits from the lowest place: 31 in base 16 gives remainder 15 ("F"), then 1,
			' which builds "1F".
			DRest = DValue - Int(DValue / BaseOut) * BaseOut
			DValue = (DValue - DRest) / BaseOut

			If (DRest >= 10) Then ' Convert Numbers to Text
				tChr = Chr(CInt(DRest + 55))
			Else
				' Str puts a leading space before non-negative numbers, and Right removes it.
				tChr = Microsoft.VisualBasic.Right(Str(DRest), Len(Str(DRest)) - 1)
			End If

			NumOut = tChr & NumOut 'build number from back to front

		Loop Until DValue <= 0
basexit:
		BaseConvert = NumOut
	End Function

	Private Sub a_Scroll_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles a_Scroll.Scroll

		Select Case eventArgs.Type
			' Dumping only on EndScroll avoids sending a serial command for every intermediate
			' drag step.
			Case System.Windows.Forms.ScrollEventType.EndScroll

				a_Scroll_Change(eventArgs.NewValue)
		End Select
	End Sub

End Class
