Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class F_Dump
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
	Public WithEvents a_ListDump As System.Windows.Forms.ListBox
	Public WithEvents a_Scroll As System.Windows.Forms.VScrollBar
	Public WithEvents OKButton As System.Windows.Forms.Button
	Public WithEvents a_L4quart As System.Windows.Forms.Label
	Public WithEvents a_L2quart As System.Windows.Forms.Label
	Public WithEvents a_L3quart As System.Windows.Forms.Label
	Public WithEvents a_L1quart As System.Windows.Forms.Label
	Public WithEvents a_LStart As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(F_Dump))
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.a_ListDump = New System.Windows.Forms.ListBox
        Me.a_Scroll = New System.Windows.Forms.VScrollBar
        Me.OKButton = New System.Windows.Forms.Button
        Me.a_L4quart = New System.Windows.Forms.Label
        Me.a_L2quart = New System.Windows.Forms.Label
        Me.a_L3quart = New System.Windows.Forms.Label
        Me.a_L1quart = New System.Windows.Forms.Label
        Me.a_LStart = New System.Windows.Forms.Label
        Me.SuspendLayout()
        Me.ToolTip1.Active = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Text = "memory dump"
        Me.ClientSize = New System.Drawing.Size(765, 383)
        Me.Location = New System.Drawing.Point(184, 250)
        Me.Icon = CType(resources.GetObject("F_Dump.Icon"), System.Drawing.Icon)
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
        Me.Name = "F_Dump"
        Me.a_ListDump.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.a_ListDump.Size = New System.Drawing.Size(641, 327)
        Me.a_ListDump.Location = New System.Drawing.Point(104, 16)
        Me.a_ListDump.TabIndex = 3
        Me.a_ListDump.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.a_ListDump.BackColor = System.Drawing.SystemColors.Window
        Me.a_ListDump.CausesValidation = True
        Me.a_ListDump.Enabled = True
        Me.a_ListDump.ForeColor = System.Drawing.SystemColors.WindowText
        Me.a_ListDump.IntegralHeight = True
        Me.a_ListDump.Cursor = System.Windows.Forms.Cursors.Default
        Me.a_ListDump.SelectionMode = System.Windows.Forms.SelectionMode.One
        Me.a_ListDump.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.a_ListDump.Sorted = False
        Me.a_ListDump.TabStop = True
        Me.a_ListDump.Visible = True
        Me.a_ListDump.MultiColumn = False
        Me.a_ListDump.Name = "a_ListDump"
        Me.a_Scroll.Size = New System.Drawing.Size(17, 329)
        Me.a_Scroll.Location = New System.Drawing.Point(8, 16)
        Me.a_Scroll.TabIndex = 1
        Me.a_Scroll.CausesValidation = True
        Me.a_Scroll.Enabled = True
        Me.a_Scroll.LargeChange = 1
        Me.a_Scroll.Maximum = 32767
        Me.a_Scroll.Minimum = 0
        Me.a_Scroll.Cursor = System.Windows.Forms.Cursors.Default
        Me.a_Scroll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.a_Scroll.SmallChange = 1
        Me.a_Scroll.TabStop = True
        Me.a_Scroll.Value = 0
        Me.a_Scroll.Visible = True
        Me.a_Scroll.Name = "a_Scroll"
        Me.OKButton.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.OKButton.Text = "OK"
        Me.OKButton.Size = New System.Drawing.Size(81, 25)
        Me.OKButton.Location = New System.Drawing.Point(344, 352)
        Me.OKButton.TabIndex = 0
        Me.OKButton.BackColor = System.Drawing.SystemColors.Control
        Me.OKButton.CausesValidation = True
        Me.OKButton.Enabled = True
        Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.TabStop = True
        Me.OKButton.Name = "OKButton"
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.a_L4quart.Text = "0x000000"
        Me.a_L4quart.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.a_L4quart.Size = New System.Drawing.Size(73, 17)
        Me.a_L4quart.Location = New System.Drawing.Point(32, 328)
        Me.a_L4quart.TabIndex = 7
        Me.a_L4quart.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.a_L4quart.BackColor = System.Drawing.SystemColors.Control
        Me.a_L4quart.Enabled = True
        Me.a_L4quart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.a_L4quart.Cursor = System.Windows.Forms.Cursors.Default
        Me.a_L4quart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.a_L4quart.UseMnemonic = True
        Me.a_L4quart.Visible = True
        Me.a_L4quart.AutoSize = False
        Me.a_L4quart.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.a_L4quart.Name = "a_L4quart"
        Me.a_L2quart.Text = "0x000000"
        Me.a_L2quart.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.a_L2quart.Size = New System.Drawing.Size(73, 17)
        Me.a_L2quart.Location = New System.Drawing.Point(32, 168)
        Me.a_L2quart.TabIndex = 6
        Me.a_L2quart.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.a_L2quart.BackColor = System.Drawing.SystemColors.Control
        Me.a_L2quart.Enabled = True
        Me.a_L2quart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.a_L2quart.Cursor = System.Windows.Forms.Cursors.Default
        Me.a_L2quart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.a_L2quart.UseMnemonic = True
        Me.a_L2quart.Visible = True
        Me.a_L2quart.AutoSize = False
        Me.a_L2quart.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.a_L2quart.Name = "a_L2quart"
        Me.a_L3quart.Text = "0x000000"
        Me.a_L3quart.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.a_L3quart.Size = New System.Drawing.Size(73, 17)
        Me.a_L3quart.Location = New System.Drawing.Point(32, 248)
        Me.a_L3quart.TabIndex = 5
        Me.a_L3quart.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.a_L3quart.BackColor = System.Drawing.SystemColors.Control
        Me.a_L3quart.Enabled = True
        Me.a_L3quart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.a_L3quart.Cursor = System.Windows.Forms.Cursors.Default
        Me.a_L3quart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.a_L3quart.UseMnemonic = True
        Me.a_L3quart.Visible = True
        Me.a_L3quart.AutoSize = False
        Me.a_L3quart.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.a_L3quart.Name = "a_L3quart"
        Me.a_L1quart.Text = "0x000000"
        Me.a_L1quart.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.a_L1quart.Size = New System.Drawing.Size(73, 17)
        Me.a_L1quart.Location = New System.Drawing.Point(32, 88)
        Me.a_L1quart.TabIndex = 4
        Me.a_L1quart.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.a_L1quart.BackColor = System.Drawing.SystemColors.Control
        Me.a_L1quart.Enabled = True
        Me.a_L1quart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.a_L1quart.Cursor = System.Windows.Forms.Cursors.Default
        Me.a_L1quart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.a_L1quart.UseMnemonic = True
        Me.a_L1quart.Visible = True
        Me.a_L1quart.AutoSize = False
        Me.a_L1quart.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.a_L1quart.Name = "a_L1quart"
        Me.a_LStart.Text = "0x000000"
        Me.a_LStart.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.a_LStart.Size = New System.Drawing.Size(73, 17)
        Me.a_LStart.Location = New System.Drawing.Point(32, 16)
        Me.a_LStart.TabIndex = 2
        Me.a_LStart.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.a_LStart.BackColor = System.Drawing.SystemColors.Control
        Me.a_LStart.Enabled = True
        Me.a_LStart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.a_LStart.Cursor = System.Windows.Forms.Cursors.Default
        Me.a_LStart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.a_LStart.UseMnemonic = True
        Me.a_LStart.Visible = True
        Me.a_LStart.AutoSize = False
        Me.a_LStart.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.a_LStart.Name = "a_LStart"
        Me.Controls.Add(Me.a_ListDump)
        Me.Controls.Add(Me.a_Scroll)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.a_L4quart)
        Me.Controls.Add(Me.a_L2quart)
        Me.Controls.Add(Me.a_L3quart)
        Me.Controls.Add(Me.a_L1quart)
        Me.Controls.Add(Me.a_LStart)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
