<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_Main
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
	Public WithEvents a_TimerStartup As System.Windows.Forms.Timer
    Public a_DialogOpen As System.Windows.Forms.OpenFileDialog
    Public a_DialogSave As System.Windows.Forms.SaveFileDialog
	Public WithEvents a_ButtonErase As System.Windows.Forms.Button
	Public WithEvents a_ButtonSend As System.Windows.Forms.Button
	Public WithEvents a_ButtonLoad As System.Windows.Forms.Button
	Public WithEvents _a_StatusBar_Panel1 As System.Windows.Forms.ToolStripStatusLabel
	Public WithEvents _a_StatusBar_Panel2 As System.Windows.Forms.ToolStripStatusLabel
	Public WithEvents _a_StatusBar_Panel3 As System.Windows.Forms.ToolStripStatusLabel
	Public WithEvents a_StatusBar As System.Windows.Forms.StatusStrip
	Public WithEvents mnuReconnect As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuLoadDatalog As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuLoadSetup As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuMicropolar As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuInfo As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuDump As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuDevice As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuProgrammInfo As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F_Main))
        Me.a_TimerStartup = New System.Windows.Forms.Timer(Me.components)
        Me.a_DialogOpen = New System.Windows.Forms.OpenFileDialog
        Me.a_DialogSave = New System.Windows.Forms.SaveFileDialog
        Me.a_ButtonErase = New System.Windows.Forms.Button
        Me.a_ButtonSend = New System.Windows.Forms.Button
        Me.a_ButtonLoad = New System.Windows.Forms.Button
        Me.a_StatusBar = New System.Windows.Forms.StatusStrip
        Me._a_StatusBar_Panel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me._a_StatusBar_Panel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me._a_StatusBar_Panel3 = New System.Windows.Forms.ToolStripStatusLabel
        Me.a_ProgBar = New System.Windows.Forms.ToolStripProgressBar
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuReconnect = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMicropolar = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLoadDatalog = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLoadSetup = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDevice = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDump = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTest = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuProgrammInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.a_Comm = New System.IO.Ports.SerialPort(Me.components)
        Me.a_StatusBar.SuspendLayout()
        Me.MainMenu1.SuspendLayout()
        Me.SuspendLayout()
        '
        'a_TimerStartup
        '
        Me.a_TimerStartup.Enabled = True
        '
        'a_ButtonErase
        '
        Me.a_ButtonErase.BackColor = System.Drawing.SystemColors.Control
        Me.a_ButtonErase.Cursor = System.Windows.Forms.Cursors.Default
        Me.a_ButtonErase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.a_ButtonErase.Image = CType(resources.GetObject("a_ButtonErase.Image"), System.Drawing.Image)
        Me.a_ButtonErase.Location = New System.Drawing.Point(448, 35)
        Me.a_ButtonErase.Name = "a_ButtonErase"
        Me.a_ButtonErase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.a_ButtonErase.Size = New System.Drawing.Size(201, 57)
        Me.a_ButtonErase.TabIndex = 4
        Me.a_ButtonErase.Text = "erase MemoryTool"
        Me.a_ButtonErase.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.a_ButtonErase.UseVisualStyleBackColor = False
        '
        'a_ButtonSend
        '
        Me.a_ButtonSend.BackColor = System.Drawing.SystemColors.Control
        Me.a_ButtonSend.Cursor = System.Windows.Forms.Cursors.Default
        Me.a_ButtonSend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.a_ButtonSend.Image = CType(resources.GetObject("a_ButtonSend.Image"), System.Drawing.Image)
        Me.a_ButtonSend.Location = New System.Drawing.Point(232, 35)
        Me.a_ButtonSend.Name = "a_ButtonSend"
        Me.a_ButtonSend.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.a_ButtonSend.Size = New System.Drawing.Size(201, 57)
        Me.a_ButtonSend.TabIndex = 3
        Me.a_ButtonSend.Text = "file to MemoryTool"
        Me.a_ButtonSend.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.a_ButtonSend.UseVisualStyleBackColor = False
        '
        'a_ButtonLoad
        '
        Me.a_ButtonLoad.BackColor = System.Drawing.SystemColors.Control
        Me.a_ButtonLoad.Cursor = System.Windows.Forms.Cursors.Default
        Me.a_ButtonLoad.ForeColor = System.Drawing.SystemColors.ControlText
        Me.a_ButtonLoad.Image = CType(resources.GetObject("a_ButtonLoad.Image"), System.Drawing.Image)
        Me.a_ButtonLoad.Location = New System.Drawing.Point(16, 35)
        Me.a_ButtonLoad.Name = "a_ButtonLoad"
        Me.a_ButtonLoad.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.a_ButtonLoad.Size = New System.Drawing.Size(201, 57)
        Me.a_ButtonLoad.TabIndex = 2
        Me.a_ButtonLoad.Text = "MemoryTool to file"
        Me.a_ButtonLoad.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.a_ButtonLoad.UseVisualStyleBackColor = False
        '
        'a_StatusBar
        '
        Me.a_StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me._a_StatusBar_Panel1, Me._a_StatusBar_Panel2, Me._a_StatusBar_Panel3, Me.a_ProgBar})
        Me.a_StatusBar.Location = New System.Drawing.Point(0, 104)
        Me.a_StatusBar.Name = "a_StatusBar"
        Me.a_StatusBar.Size = New System.Drawing.Size(666, 25)
        Me.a_StatusBar.TabIndex = 0
        '
        '_a_StatusBar_Panel1
        '
        Me._a_StatusBar_Panel1.AutoSize = False
        Me._a_StatusBar_Panel1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me._a_StatusBar_Panel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me._a_StatusBar_Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me._a_StatusBar_Panel1.Name = "_a_StatusBar_Panel1"
        Me._a_StatusBar_Panel1.Size = New System.Drawing.Size(54, 25)
        Me._a_StatusBar_Panel1.Text = "COM1"
        Me._a_StatusBar_Panel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._a_StatusBar_Panel1.ToolTipText = "communication port"
        '
        '_a_StatusBar_Panel2
        '
        Me._a_StatusBar_Panel2.AutoSize = False
        Me._a_StatusBar_Panel2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me._a_StatusBar_Panel2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me._a_StatusBar_Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me._a_StatusBar_Panel2.Name = "_a_StatusBar_Panel2"
        Me._a_StatusBar_Panel2.Size = New System.Drawing.Size(54, 25)
        Me._a_StatusBar_Panel2.Text = "38400"
        Me._a_StatusBar_Panel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_a_StatusBar_Panel3
        '
        Me._a_StatusBar_Panel3.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me._a_StatusBar_Panel3.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me._a_StatusBar_Panel3.Margin = New System.Windows.Forms.Padding(0)
        Me._a_StatusBar_Panel3.Name = "_a_StatusBar_Panel3"
        Me._a_StatusBar_Panel3.Size = New System.Drawing.Size(441, 25)
        Me._a_StatusBar_Panel3.Spring = True
        Me._a_StatusBar_Panel3.Text = "MemoryTool"
        '
        'a_ProgBar
        '
        Me.a_ProgBar.Name = "a_ProgBar"
        Me.a_ProgBar.Size = New System.Drawing.Size(100, 19)
        Me.a_ProgBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuMicropolar, Me.mnuDevice, Me.mnuProgrammInfo})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(666, 24)
        Me.MainMenu1.TabIndex = 5
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuReconnect, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "File"
        '
        'mnuReconnect
        '
        Me.mnuReconnect.Name = "mnuReconnect"
        Me.mnuReconnect.Size = New System.Drawing.Size(130, 22)
        Me.mnuReconnect.Text = "Reconnect"
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(130, 22)
        Me.mnuExit.Text = "Exit"
        '
        'mnuMicropolar
        '
        Me.mnuMicropolar.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLoadDatalog, Me.mnuLoadSetup})
        Me.mnuMicropolar.Name = "mnuMicropolar"
        Me.mnuMicropolar.Size = New System.Drawing.Size(82, 20)
        Me.mnuMicropolar.Text = "Micro-Polar"
        '
        'mnuLoadDatalog
        '
        Me.mnuLoadDatalog.Name = "mnuLoadDatalog"
        Me.mnuLoadDatalog.Size = New System.Drawing.Size(143, 22)
        Me.mnuLoadDatalog.Text = "Load datalog"
        '
        'mnuLoadSetup
        '
        Me.mnuLoadSetup.Name = "mnuLoadSetup"
        Me.mnuLoadSetup.Size = New System.Drawing.Size(143, 22)
        Me.mnuLoadSetup.Text = "Load setup"
        '
        'mnuDevice
        '
        Me.mnuDevice.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInfo, Me.mnuDump, Me.mnuTest})
        Me.mnuDevice.Name = "mnuDevice"
        Me.mnuDevice.Size = New System.Drawing.Size(88, 20)
        Me.mnuDevice.Text = "MemoryTool"
        '
        'mnuInfo
        '
        Me.mnuInfo.Name = "mnuInfo"
        Me.mnuInfo.Size = New System.Drawing.Size(152, 22)
        Me.mnuInfo.Text = "Info"
        '
        'mnuDump
        '
        Me.mnuDump.Name = "mnuDump"
        Me.mnuDump.Size = New System.Drawing.Size(152, 22)
        Me.mnuDump.Text = "Memorydump"
        '
        'mnuTest
        '
        Me.mnuTest.Name = "mnuTest"
        Me.mnuTest.Size = New System.Drawing.Size(152, 22)
        Me.mnuTest.Text = "Test"
        '
        'mnuProgrammInfo
        '
        Me.mnuProgrammInfo.Name = "mnuProgrammInfo"
        Me.mnuProgrammInfo.Size = New System.Drawing.Size(40, 20)
        Me.mnuProgrammInfo.Text = "Info"
        '
        'F_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(666, 129)
        Me.Controls.Add(Me.a_ButtonErase)
        Me.Controls.Add(Me.a_ButtonSend)
        Me.Controls.Add(Me.a_ButtonLoad)
        Me.Controls.Add(Me.a_StatusBar)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(10, 53)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "F_Main"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = " MemoryToolController - SELRELIX TECHNOLOGIES"
        Me.a_StatusBar.ResumeLayout(False)
        Me.a_StatusBar.PerformLayout()
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents a_Comm As System.IO.Ports.SerialPort
    Friend WithEvents a_ProgBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents mnuTest As System.Windows.Forms.ToolStripMenuItem
#End Region 
End Class
