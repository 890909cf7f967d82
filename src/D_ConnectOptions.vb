Option Strict Off
Option Explicit On
Imports System.IO.Ports
Friend Class D_ConnectOptions
	Inherits System.Windows.Forms.Form

	Private Sub a_ButtonConnect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles a_ButtonConnect.Click
		Hide()
	End Sub

	Private Sub a_ButtonExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles a_ButtonExit.Click
		End
	End Sub

	Private Sub D_ConnectOptions_Shown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Shown

		' The lists are built when the dialog is shown, not each time it regains focus, so a chosen
		' port and speed stay while the user visits another window.
		InitComPorts()

	End Sub

	Public Sub InitComPorts()

		Dim sPortName As String

		a_ComboCOM.Items.Clear()
		a_ComboCOM.Enabled = False

		a_ComboSpeed.Enabled = False
		a_ButtonConnect.Enabled = False

		a_ComboSpeed.Items.Clear()
		a_ComboSpeed.Items.Add("9600")
		a_ComboSpeed.Items.Add("38400")

		' Index 1 is 38400.
		a_ComboSpeed.SelectedIndex = 1

		For Each sPortName In System.IO.Ports.SerialPort.GetPortNames
			a_ComboCOM.Items.Add(sPortName)
		Next

		' With no ports found, both lists and Connect stay disabled.
		If (a_ComboCOM.Items.Count > 0) Then

			a_ComboCOM.Enabled = True
			a_ComboCOM.SelectedIndex = 0
			a_ComboSpeed.Enabled = True
			a_ButtonConnect.Enabled = True

		End If

	End Sub

	Function COMPort_Exists(ByVal nPort As Short) As Boolean

		' Returns True if COMn: is available and FALSE if we can't open it

		On Error Resume Next

		Dim s As String
		Dim Port As SerialPort

		' Build the port name; the port is opened with 9600,n,8,1
		s = "COM" & CStr(nPort)

		Port = New SerialPort(s, 9600, Parity.None, 8, StopBits.One)
		Err.Clear()
		Port.Open()

		' Under On Error Resume Next a failed open sets Err instead of throwing, which yields
		' False.
		COMPort_Exists = (Err.Number = 0)

		Port.Close()

		On Error GoTo 0
	End Function
End Class
