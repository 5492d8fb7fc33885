<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.PictureBoxD = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SerialPort = New System.IO.Ports.SerialPort(Me.components)
        Me.Label14 = New System.Windows.Forms.Label()
        Me.ButtonStart = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBoxTscale = New System.Windows.Forms.ComboBox()
        Me.ComboBoxMode = New System.Windows.Forms.ComboBox()
        Me.ButtonStop = New System.Windows.Forms.Button()
        Me.ButtonMax = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBoxTime = New System.Windows.Forms.TextBox()
        Me.CheckBoxEXT = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ComboBoxTrigger = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBoxLevel = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RadioButtonDown = New System.Windows.Forms.RadioButton()
        Me.RadioButtonUp = New System.Windows.Forms.RadioButton()
        Me.ComboBoxRange = New System.Windows.Forms.ComboBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CalibrationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZeroToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Reference185VToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PortToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VersionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperatioManualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ADunitCheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ComboBoxPort = New System.Windows.Forms.ComboBox()
        CType(Me.PictureBoxD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBoxD
        '
        Me.PictureBoxD.Location = New System.Drawing.Point(141, 180)
        Me.PictureBoxD.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PictureBoxD.Name = "PictureBoxD"
        Me.PictureBoxD.Size = New System.Drawing.Size(668, 501)
        Me.PictureBoxD.TabIndex = 0
        Me.PictureBoxD.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 156)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 15)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Volt/Full Scale"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(524, 692)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(267, 15)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Copyright  Example Instruments"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label7.Location = New System.Drawing.Point(99, 418)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(33, 19)
        Me.Label7.TabIndex = 21
        Me.Label7.Text = "0V"
        '
        'Timer1
        '
        Me.Timer1.Interval = 10
        '
        'SerialPort
        '
        Me.SerialPort.PortName = "COM５"
        Me.SerialPort.ReadTimeout = 100
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(75, 688)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(0, 15)
        Me.Label14.TabIndex = 45
        '
        'ButtonStart
        '
        Me.ButtonStart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ButtonStart.Location = New System.Drawing.Point(399, 44)
        Me.ButtonStart.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ButtonStart.Name = "ButtonStart"
        Me.ButtonStart.Size = New System.Drawing.Size(145, 38)
        Me.ButtonStart.TabIndex = 46
        Me.ButtonStart.Text = "Start（F9)"
        Me.ButtonStart.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(440, 101)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(143, 15)
        Me.Label2.TabIndex = 47
        Me.Label2.Text = "Time Scale    mS/div"
        '
        'ComboBoxTscale
        '
        Me.ComboBoxTscale.FormattingEnabled = True
        Me.ComboBoxTscale.Items.AddRange(New Object() {"0.5", "1", "5", "10", "50", "100", "500", "1000", "<<Sec"})
        Me.ComboBoxTscale.Location = New System.Drawing.Point(529, 124)
        Me.ComboBoxTscale.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ComboBoxTscale.Name = "ComboBoxTscale"
        Me.ComboBoxTscale.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBoxTscale.Size = New System.Drawing.Size(84, 23)
        Me.ComboBoxTscale.TabIndex = 48
        Me.ComboBoxTscale.Text = "0.5"
        '
        'ComboBoxMode
        '
        Me.ComboBoxMode.FormattingEnabled = True
        Me.ComboBoxMode.Items.AddRange(New Object() {"Continuous", "One Shot", "ReRun"})
        Me.ComboBoxMode.Location = New System.Drawing.Point(671, 85)
        Me.ComboBoxMode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ComboBoxMode.Name = "ComboBoxMode"
        Me.ComboBoxMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBoxMode.Size = New System.Drawing.Size(156, 23)
        Me.ComboBoxMode.TabIndex = 50
        Me.ComboBoxMode.Text = "Continuous"
        '
        'ButtonStop
        '
        Me.ButtonStop.Location = New System.Drawing.Point(552, 44)
        Me.ButtonStop.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ButtonStop.Name = "ButtonStop"
        Me.ButtonStop.Size = New System.Drawing.Size(99, 38)
        Me.ButtonStop.TabIndex = 51
        Me.ButtonStop.Text = "Stop"
        Me.ButtonStop.UseVisualStyleBackColor = True
        '
        'ButtonMax
        '
        Me.ButtonMax.Location = New System.Drawing.Point(16, 488)
        Me.ButtonMax.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ButtonMax.Name = "ButtonMax"
        Me.ButtonMax.Size = New System.Drawing.Size(103, 26)
        Me.ButtonMax.TabIndex = 58
        Me.ButtonMax.Text = "Set"
        Me.ButtonMax.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(21, 469)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(95, 15)
        Me.Label5.TabIndex = 59
        Me.Label5.Text = "Max,Min Point"
        '
        'ToolTip1
        '
        Me.ToolTip1.Tag = "eee"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(175, 90)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(51, 15)
        Me.Label6.TabIndex = 62
        Me.Label6.Text = "Trigger"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(720, 66)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 15)
        Me.Label8.TabIndex = 64
        Me.Label8.Text = "Mode"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(40, 50)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(34, 15)
        Me.Label9.TabIndex = 65
        Me.Label9.Text = "Port"
        '
        'TextBoxTime
        '
        Me.TextBoxTime.Location = New System.Drawing.Point(443, 125)
        Me.TextBoxTime.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TextBoxTime.Name = "TextBoxTime"
        Me.TextBoxTime.Size = New System.Drawing.Size(80, 22)
        Me.TextBoxTime.TabIndex = 67
        Me.TextBoxTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CheckBoxEXT
        '
        Me.CheckBoxEXT.AutoSize = True
        Me.CheckBoxEXT.Location = New System.Drawing.Point(161, 125)
        Me.CheckBoxEXT.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CheckBoxEXT.Name = "CheckBoxEXT"
        Me.CheckBoxEXT.Size = New System.Drawing.Size(80, 19)
        Me.CheckBoxEXT.TabIndex = 68
        Me.CheckBoxEXT.Text = "External"
        Me.CheckBoxEXT.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(365, 124)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(15, 15)
        Me.Label10.TabIndex = 70
        Me.Label10.Text = "%"
        '
        'ComboBoxTrigger
        '
        Me.ComboBoxTrigger.FormattingEnabled = True
        Me.ComboBoxTrigger.Items.AddRange(New Object() {"90", "80", "70", "60", "50", "40", "30", "20", "10", "0", "-10", "-20", "-30", "-40", "-50", "-60", "-70", "-80", "-90"})
        Me.ComboBoxTrigger.Location = New System.Drawing.Point(257, 124)
        Me.ComboBoxTrigger.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ComboBoxTrigger.Name = "ComboBoxTrigger"
        Me.ComboBoxTrigger.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBoxTrigger.Size = New System.Drawing.Size(99, 23)
        Me.ComboBoxTrigger.TabIndex = 71
        Me.ComboBoxTrigger.Text = "0"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(32, 216)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 15)
        Me.Label3.TabIndex = 73
        Me.Label3.Text = "Input    V"
        '
        'TextBoxLevel
        '
        Me.TextBoxLevel.Location = New System.Drawing.Point(35, 235)
        Me.TextBoxLevel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TextBoxLevel.Name = "TextBoxLevel"
        Me.TextBoxLevel.ReadOnly = True
        Me.TextBoxLevel.Size = New System.Drawing.Size(67, 22)
        Me.TextBoxLevel.TabIndex = 74
        Me.TextBoxLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(141, 689)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TextBox1.Size = New System.Drawing.Size(335, 22)
        Me.TextBox1.TabIndex = 75
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioButtonDown)
        Me.GroupBox1.Controls.Add(Me.RadioButtonUp)
        Me.GroupBox1.Location = New System.Drawing.Point(257, 50)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(100, 66)
        Me.GroupBox1.TabIndex = 82
        Me.GroupBox1.TabStop = False
        '
        'RadioButtonDown
        '
        Me.RadioButtonDown.AutoSize = True
        Me.RadioButtonDown.Location = New System.Drawing.Point(19, 40)
        Me.RadioButtonDown.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.RadioButtonDown.Name = "RadioButtonDown"
        Me.RadioButtonDown.Size = New System.Drawing.Size(85, 24)
        Me.RadioButtonDown.TabIndex = 1
        Me.RadioButtonDown.Text = "Down"
        Me.RadioButtonDown.UseVisualStyleBackColor = True
        '
        'RadioButtonUp
        '
        Me.RadioButtonUp.AutoSize = True
        Me.RadioButtonUp.Checked = True
        Me.RadioButtonUp.Location = New System.Drawing.Point(19, 18)
        Me.RadioButtonUp.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.RadioButtonUp.Name = "RadioButtonUp"
        Me.RadioButtonUp.Size = New System.Drawing.Size(60, 24)
        Me.RadioButtonUp.TabIndex = 0
        Me.RadioButtonUp.TabStop = True
        Me.RadioButtonUp.Text = "Up"
        Me.RadioButtonUp.UseVisualStyleBackColor = True
        '
        'ComboBoxRange
        '
        Me.ComboBoxRange.FormattingEnabled = True
        Me.ComboBoxRange.Items.AddRange(New Object() {"0.05", "0.1", "0.2", "0.5", "1", "2", "5", "10", "20"})
        Me.ComboBoxRange.Location = New System.Drawing.Point(25, 175)
        Me.ComboBoxRange.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ComboBoxRange.Name = "ComboBoxRange"
        Me.ComboBoxRange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBoxRange.Size = New System.Drawing.Size(85, 23)
        Me.ComboBoxRange.TabIndex = 83
        Me.ComboBoxRange.Text = "2"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(61, 4)
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DataFolderToolStripMenuItem, Me.CalibrationToolStripMenuItem, Me.PortToolStripMenuItem1})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(47, 27)
        Me.FileToolStripMenuItem.Text = "Set"
        '
        'DataFolderToolStripMenuItem
        '
        Me.DataFolderToolStripMenuItem.Name = "DataFolderToolStripMenuItem"
        Me.DataFolderToolStripMenuItem.Size = New System.Drawing.Size(159, 28)
        Me.DataFolderToolStripMenuItem.Text = "Data File"
        '
        'CalibrationToolStripMenuItem
        '
        Me.CalibrationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZeroToolStripMenuItem, Me.Reference185VToolStripMenuItem})
        Me.CalibrationToolStripMenuItem.Name = "CalibrationToolStripMenuItem"
        Me.CalibrationToolStripMenuItem.Size = New System.Drawing.Size(159, 28)
        Me.CalibrationToolStripMenuItem.Text = "Calibration"
        '
        'ZeroToolStripMenuItem
        '
        Me.ZeroToolStripMenuItem.Name = "ZeroToolStripMenuItem"
        Me.ZeroToolStripMenuItem.Size = New System.Drawing.Size(201, 28)
        Me.ZeroToolStripMenuItem.Text = "Zero"
        '
        'Reference185VToolStripMenuItem
        '
        Me.Reference185VToolStripMenuItem.Name = "Reference185VToolStripMenuItem"
        Me.Reference185VToolStripMenuItem.Size = New System.Drawing.Size(201, 28)
        Me.Reference185VToolStripMenuItem.Text = "Reference 1.85V"
        '
        'PortToolStripMenuItem1
        '
        Me.PortToolStripMenuItem1.Name = "PortToolStripMenuItem1"
        Me.PortToolStripMenuItem1.Size = New System.Drawing.Size(159, 28)
        Me.PortToolStripMenuItem1.Text = "Port"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VersionToolStripMenuItem, Me.OperatioManualToolStripMenuItem, Me.ADunitCheckToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(55, 27)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'VersionToolStripMenuItem
        '
        Me.VersionToolStripMenuItem.Name = "VersionToolStripMenuItem"
        Me.VersionToolStripMenuItem.Size = New System.Drawing.Size(192, 28)
        Me.VersionToolStripMenuItem.Text = "Version"
        '
        'OperatioManualToolStripMenuItem
        '
        Me.OperatioManualToolStripMenuItem.Name = "OperatioManualToolStripMenuItem"
        Me.OperatioManualToolStripMenuItem.Size = New System.Drawing.Size(192, 28)
        Me.OperatioManualToolStripMenuItem.Text = "On Line Manual"
        '
        'ADunitCheckToolStripMenuItem
        '
        Me.ADunitCheckToolStripMenuItem.Name = "ADunitCheckToolStripMenuItem"
        Me.ADunitCheckToolStripMenuItem.Size = New System.Drawing.Size(192, 28)
        Me.ADunitCheckToolStripMenuItem.Text = "ADunit Check"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(8, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(844, 31)
        Me.MenuStrip1.TabIndex = 87
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ComboBoxPort
        '
        Me.ComboBoxPort.FormattingEnabled = True
        Me.ComboBoxPort.Location = New System.Drawing.Point(25, 69)
        Me.ComboBoxPort.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ComboBoxPort.Name = "ComboBoxPort"
        Me.ComboBoxPort.Size = New System.Drawing.Size(85, 23)
        Me.ComboBoxPort.TabIndex = 90
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(844, 712)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ComboBoxRange)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.TextBoxLevel)
        Me.Controls.Add(Me.CheckBoxEXT)
        Me.Controls.Add(Me.ComboBoxPort)
        Me.Controls.Add(Me.ComboBoxTrigger)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBoxTime)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.ComboBoxTscale)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ButtonMax)
        Me.Controls.Add(Me.PictureBoxD)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButtonStart)
        Me.Controls.Add(Me.ButtonStop)
        Me.Controls.Add(Me.ComboBoxMode)
        Me.Controls.Add(Me.Label8)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "Form1"
        Me.Text = "OcilloScope     evleRen V2.10 "
        CType(Me.PictureBoxD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBoxD As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents SerialPort As System.IO.Ports.SerialPort
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents ButtonStart As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTscale As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxMode As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonStop As System.Windows.Forms.Button
    Friend WithEvents ButtonMax As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBoxTime As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxEXT As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTrigger As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxLevel As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonDown As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonUp As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBoxRange As System.Windows.Forms.ComboBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CalibrationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZeroToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Reference185VToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VersionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperatioManualToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ADunitCheckToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents PortToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ComboBoxPort As System.Windows.Forms.ComboBox

End Class
