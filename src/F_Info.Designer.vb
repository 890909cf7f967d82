Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class F_Info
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
	Public WithEvents a_LabelName As System.Windows.Forms.Label
	Public WithEvents a_LabelVersion As System.Windows.Forms.Label
	Public WithEvents a_LabelCompany As System.Windows.Forms.Label
	Public WithEvents OKButton As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.a_LabelName = New System.Windows.Forms.Label
        Me.a_LabelVersion = New System.Windows.Forms.Label
        Me.a_LabelCompany = New System.Windows.Forms.Label
        Me.OKButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Text = "Info"
        Me.ClientSize = New System.Drawing.Size(265, 121)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AcceptButton = Me.OKButton
        Me.Name = "F_Info"
        Me.a_LabelName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.a_LabelName.Size = New System.Drawing.Size(233, 17)
        Me.a_LabelName.Location = New System.Drawing.Point(16, 12)
        Me.a_LabelName.TabIndex = 1
        Me.a_LabelName.Name = "a_LabelName"
        Me.a_LabelVersion.Size = New System.Drawing.Size(233, 17)
        Me.a_LabelVersion.Location = New System.Drawing.Point(16, 36)
        Me.a_LabelVersion.TabIndex = 2
        Me.a_LabelVersion.Name = "a_LabelVersion"
        Me.a_LabelCompany.Size = New System.Drawing.Size(233, 17)
        Me.a_LabelCompany.Location = New System.Drawing.Point(16, 60)
        Me.a_LabelCompany.TabIndex = 3
        Me.a_LabelCompany.Name = "a_LabelCompany"
        Me.OKButton.Text = "OK"
        Me.OKButton.Size = New System.Drawing.Size(81, 25)
        Me.OKButton.Location = New System.Drawing.Point(92, 88)
        Me.OKButton.TabIndex = 0
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKButton.Name = "OKButton"
        Me.Controls.Add(Me.a_LabelName)
        Me.Controls.Add(Me.a_LabelVersion)
        Me.Controls.Add(Me.a_LabelCompany)
        Me.Controls.Add(Me.OKButton)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
