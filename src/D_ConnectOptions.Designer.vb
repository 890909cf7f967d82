Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class D_ConnectOptions
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents a_ComboSpeed As System.Windows.Forms.ComboBox
	Public WithEvents a_ComboCOM As System.Windows.Forms.ComboBox
	Public WithEvents a_ButtonExit As System.Windows.Forms.Button
	Public WithEvents a_ButtonConnect As System.Windows.Forms.Button
	Public WithEvents a_LabelBaudrate As System.Windows.Forms.Label
	Public WithEvents a_LabelCOM As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(D_ConnectOptions))
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.a_ComboSpeed = New System.Windows.Forms.ComboBox
		Me.a_ComboCOM = New System.Windows.Forms.ComboBox
		Me.a_ButtonExit = New System.Windows.Forms.Button
		Me.a_ButtonConnect = New System.Windows.Forms.Button
		Me.a_LabelBaudrate = New System.Windows.Forms.Label
		Me.a_LabelCOM = New System.Windows.Forms.Label
		Me.SuspendLayout()
		Me.ToolTip1.Active = True
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Text = "Connection Options"
		Me.ClientSize = New System.Drawing.Size(220, 123)
		Me.Location = New System.Drawing.Point(184, 250)
		Me.Icon = CType(resources.GetObject("D_ConnectOptions.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.ShowInTaskbar = False
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ControlBox = True
		Me.Enabled = True
		Me.KeyPreview = False
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HelpButton = False
		Me.WindowState = System.Windows.Forms.FormWindowState.Normal
		Me.Name = "D_ConnectOptions"
		Me.a_ComboSpeed.Size = New System.Drawing.Size(121, 21)
		Me.a_ComboSpeed.Location = New System.Drawing.Point(80, 48)
		Me.a_ComboSpeed.TabIndex = 3
		Me.a_ComboSpeed.BackColor = System.Drawing.SystemColors.Window
		Me.a_ComboSpeed.CausesValidation = True
		Me.a_ComboSpeed.Enabled = True
		Me.a_ComboSpeed.ForeColor = System.Drawing.SystemColors.WindowText
		Me.a_ComboSpeed.IntegralHeight = True
		Me.a_ComboSpeed.Cursor = System.Windows.Forms.Cursors.Default
		Me.a_ComboSpeed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.a_ComboSpeed.Sorted = False
		Me.a_ComboSpeed.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
		Me.a_ComboSpeed.TabStop = True
		Me.a_ComboSpeed.Visible = True
		Me.a_ComboSpeed.Name = "a_ComboSpeed"
		Me.a_ComboCOM.Size = New System.Drawing.Size(121, 21)
		Me.a_ComboCOM.Location = New System.Drawing.Point(80, 16)
		Me.a_ComboCOM.TabIndex = 2
		Me.a_ComboCOM.BackColor = System.Drawing.SystemColors.Window
		Me.a_ComboCOM.CausesValidation = True
		Me.a_ComboCOM.Enabled = True
		Me.a_ComboCOM.ForeColor = System.Drawing.SystemColors.WindowText
		Me.a_ComboCOM.IntegralHeight = True
		Me.a_ComboCOM.Cursor = System.Windows.Forms.Cursors.Default
		Me.a_ComboCOM.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.a_ComboCOM.Sorted = False
		Me.a_ComboCOM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
		Me.a_ComboCOM.TabStop = True
		Me.a_ComboCOM.Visible = True
		Me.a_ComboCOM.Name = "a_ComboCOM"
		Me.a_ButtonExit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.a_ButtonExit.Text = "exit"
		Me.a_ButtonExit.Size = New System.Drawing.Size(81, 25)
		Me.a_ButtonExit.Location = New System.Drawing.Point(112, 88)
		Me.a_ButtonExit.TabIndex = 1
		Me.a_ButtonExit.BackColor = System.Drawing.SystemColors.Control
		Me.a_ButtonExit.CausesValidation = True
		Me.a_ButtonExit.Enabled = True
		Me.a_ButtonExit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.a_ButtonExit.Cursor = System.Windows.Forms.Cursors.Default
		Me.a_ButtonExit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.a_ButtonExit.TabStop = True
		Me.a_ButtonExit.Name = "a_ButtonExit"
		Me.a_ButtonConnect.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.a_ButtonConnect.Text = "connect"
		Me.a_ButtonConnect.Size = New System.Drawing.Size(81, 25)
		Me.a_ButtonConnect.Location = New System.Drawing.Point(24, 88)
		Me.a_ButtonConnect.TabIndex = 0
		Me.a_ButtonConnect.BackColor = System.Drawing.SystemColors.Control
		Me.a_ButtonConnect.CausesValidation = True
		Me.a_ButtonConnect.Enabled = True
		Me.a_ButtonConnect.ForeColor = System.Drawing.SystemColors.ControlText
		Me.a_ButtonConnect.Cursor = System.Windows.Forms.Cursors.Default
		Me.a_ButtonConnect.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.a_ButtonConnect.TabStop = True
		Me.a_ButtonConnect.Name = "a_ButtonConnect"
		Me.a_ButtonConnect.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.a_LabelBaudrate.Text = "Baudrate"
		Me.a_LabelBaudrate.Size = New System.Drawing.Size(49, 17)
		Me.a_LabelBaudrate.Location = New System.Drawing.Point(16, 48)
		Me.a_LabelBaudrate.TabIndex = 5
		Me.a_LabelBaudrate.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.a_LabelBaudrate.BackColor = System.Drawing.SystemColors.Control
		Me.a_LabelBaudrate.Enabled = True
		Me.a_LabelBaudrate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.a_LabelBaudrate.Cursor = System.Windows.Forms.Cursors.Default
		Me.a_LabelBaudrate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.a_LabelBaudrate.UseMnemonic = True
		Me.a_LabelBaudrate.Visible = True
		Me.a_LabelBaudrate.AutoSize = False
		Me.a_LabelBaudrate.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.a_LabelBaudrate.Name = "a_LabelBaudrate"
		Me.a_LabelCOM.Text = "CommPort"
		Me.a_LabelCOM.Size = New System.Drawing.Size(57, 17)
		Me.a_LabelCOM.Location = New System.Drawing.Point(16, 16)
		Me.a_LabelCOM.TabIndex = 4
		Me.a_LabelCOM.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.a_LabelCOM.BackColor = System.Drawing.SystemColors.Control
		Me.a_LabelCOM.Enabled = True
		Me.a_LabelCOM.ForeColor = System.Drawing.SystemColors.ControlText
		Me.a_LabelCOM.Cursor = System.Windows.Forms.Cursors.Default
		Me.a_LabelCOM.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.a_LabelCOM.UseMnemonic = True
		Me.a_LabelCOM.Visible = True
		Me.a_LabelCOM.AutoSize = False
		Me.a_LabelCOM.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.a_LabelCOM.Name = "a_LabelCOM"
		Me.Controls.Add(a_ComboSpeed)
		Me.Controls.Add(a_ComboCOM)
		Me.Controls.Add(a_ButtonExit)
		Me.Controls.Add(a_ButtonConnect)
		Me.Controls.Add(a_LabelBaudrate)
		Me.Controls.Add(a_LabelCOM)
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
