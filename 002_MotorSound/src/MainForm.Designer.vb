<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.LoadReference = New System.Windows.Forms.Button()
        Me.SimulateTimer = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LanguageCombo = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RefVolumeTrackBar = New System.Windows.Forms.TrackBar()
        Me.ReferenceCheckBox = New System.Windows.Forms.CheckBox()
        Me.ZeroSpeed = New System.Windows.Forms.Button()
        Me.ResetSpeed = New System.Windows.Forms.NumericUpDown()
        Me.CutOffResetTip = New System.Windows.Forms.Label()
        Me.CutOffSpeed = New System.Windows.Forms.NumericUpDown()
        Me.AutoStopCheckBox = New System.Windows.Forms.CheckBox()
        Me.AutoResetCheckBox = New System.Windows.Forms.CheckBox()
        Me.SimulateCheckBox = New System.Windows.Forms.CheckBox()
        Me.HandlePosition = New System.Windows.Forms.Label()
        Me.SpeedDisplay = New System.Windows.Forms.Label()
        Me.HandleTrackBar = New System.Windows.Forms.TrackBar()
        Me.CopyMotorButton = New System.Windows.Forms.Button()
        Me.MaximumSpeedUpDown = New System.Windows.Forms.NumericUpDown()
        Me.TopSpeedTip = New System.Windows.Forms.Label()
        Me.ButtonControlPanel = New System.Windows.Forms.Panel()
        Me.TimeLineEditControl1 = New MotorSound.TimeLineEditControl()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.RefVolumeTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ResetSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CutOffSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HandleTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaximumSpeedUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ButtonControlPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'LoadReference
        '
        Me.LoadReference.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(134, Byte))
        Me.LoadReference.Location = New System.Drawing.Point(568, 14)
        Me.LoadReference.Name = "LoadReference"
        Me.LoadReference.Size = New System.Drawing.Size(195, 23)
        Me.LoadReference.TabIndex = 0
        Me.LoadReference.Text = "Load Reference"
        Me.LoadReference.UseVisualStyleBackColor = True
        '
        'SimulateTimer
        '
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(794, 25)
        Me.MenuStrip1.TabIndex = 3
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.ToolStripSeparator1, Me.OpenToolStripMenuItem, Me.SaveToolStripMenuItem, Me.ToolStripSeparator2, Me.ExportToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(39, 21)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(114, 22)
        Me.NewToolStripMenuItem.Text = "Create"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(111, 6)
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(114, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(114, 22)
        Me.SaveToolStripMenuItem.Text = "Save"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(111, 6)
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(114, 22)
        Me.ExportToolStripMenuItem.Text = "Export"
        '
        'LanguageCombo
        '
        Me.LanguageCombo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LanguageCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LanguageCombo.FormattingEnabled = True
        Me.LanguageCombo.Location = New System.Drawing.Point(661, 4)
        Me.LanguageCombo.Name = "LanguageCombo"
        Me.LanguageCombo.Size = New System.Drawing.Size(121, 20)
        Me.LanguageCombo.TabIndex = 4
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.RefVolumeTrackBar)
        Me.GroupBox1.Controls.Add(Me.ReferenceCheckBox)
        Me.GroupBox1.Controls.Add(Me.ZeroSpeed)
        Me.GroupBox1.Controls.Add(Me.ResetSpeed)
        Me.GroupBox1.Controls.Add(Me.CutOffResetTip)
        Me.GroupBox1.Controls.Add(Me.LoadReference)
        Me.GroupBox1.Controls.Add(Me.CutOffSpeed)
        Me.GroupBox1.Controls.Add(Me.AutoStopCheckBox)
        Me.GroupBox1.Controls.Add(Me.AutoResetCheckBox)
        Me.GroupBox1.Controls.Add(Me.SimulateCheckBox)
        Me.GroupBox1.Controls.Add(Me.HandlePosition)
        Me.GroupBox1.Controls.Add(Me.SpeedDisplay)
        Me.GroupBox1.Controls.Add(Me.HandleTrackBar)
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Location = New System.Drawing.Point(12, 30)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(769, 124)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sound Testing"
        '
        'RefVolumeTrackBar
        '
        Me.RefVolumeTrackBar.AutoSize = False
        Me.RefVolumeTrackBar.Location = New System.Drawing.Point(568, 40)
        Me.RefVolumeTrackBar.Maximum = 200
        Me.RefVolumeTrackBar.Name = "RefVolumeTrackBar"
        Me.RefVolumeTrackBar.Size = New System.Drawing.Size(195, 28)
        Me.RefVolumeTrackBar.TabIndex = 13
        Me.RefVolumeTrackBar.TickFrequency = 100
        Me.RefVolumeTrackBar.Value = 100
        '
        'ReferenceCheckBox
        '
        Me.ReferenceCheckBox.Appearance = System.Windows.Forms.Appearance.Button
        Me.ReferenceCheckBox.Font = New System.Drawing.Font("宋体", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(134, Byte))
        Me.ReferenceCheckBox.Location = New System.Drawing.Point(667, 71)
        Me.ReferenceCheckBox.Name = "ReferenceCheckBox"
        Me.ReferenceCheckBox.Size = New System.Drawing.Size(96, 45)
        Me.ReferenceCheckBox.TabIndex = 10
        Me.ReferenceCheckBox.Text = "Reference"
        Me.ReferenceCheckBox.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ReferenceCheckBox.UseVisualStyleBackColor = True
        '
        'ZeroSpeed
        '
        Me.ZeroSpeed.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(134, Byte))
        Me.ZeroSpeed.Location = New System.Drawing.Point(380, 14)
        Me.ZeroSpeed.Name = "ZeroSpeed"
        Me.ZeroSpeed.Size = New System.Drawing.Size(96, 23)
        Me.ZeroSpeed.TabIndex = 9
        Me.ZeroSpeed.Text = "Speed Reset"
        Me.ZeroSpeed.UseVisualStyleBackColor = True
        '
        'ResetSpeed
        '
        Me.ResetSpeed.Font = New System.Drawing.Font("宋体", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(134, Byte))
        Me.ResetSpeed.Location = New System.Drawing.Point(380, 40)
        Me.ResetSpeed.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.ResetSpeed.Name = "ResetSpeed"
        Me.ResetSpeed.Size = New System.Drawing.Size(96, 22)
        Me.ResetSpeed.TabIndex = 8
        Me.ResetSpeed.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CutOffResetTip
        '
        Me.CutOffResetTip.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(134, Byte))
        Me.CutOffResetTip.Location = New System.Drawing.Point(214, 40)
        Me.CutOffResetTip.Name = "CutOffResetTip"
        Me.CutOffResetTip.Size = New System.Drawing.Size(160, 22)
        Me.CutOffResetTip.TabIndex = 7
        Me.CutOffResetTip.Text = "<Cut Off  Reset To>"
        Me.CutOffResetTip.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CutOffSpeed
        '
        Me.CutOffSpeed.Font = New System.Drawing.Font("宋体", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(134, Byte))
        Me.CutOffSpeed.Location = New System.Drawing.Point(112, 40)
        Me.CutOffSpeed.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.CutOffSpeed.Name = "CutOffSpeed"
        Me.CutOffSpeed.Size = New System.Drawing.Size(96, 22)
        Me.CutOffSpeed.TabIndex = 6
        Me.CutOffSpeed.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.CutOffSpeed.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'AutoStopCheckBox
        '
        Me.AutoStopCheckBox.AutoSize = True
        Me.AutoStopCheckBox.Font = New System.Drawing.Font("宋体", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(134, Byte))
        Me.AutoStopCheckBox.Location = New System.Drawing.Point(216, 17)
        Me.AutoStopCheckBox.Name = "AutoStopCheckBox"
        Me.AutoStopCheckBox.Size = New System.Drawing.Size(89, 17)
        Me.AutoStopCheckBox.TabIndex = 5
        Me.AutoStopCheckBox.Text = "Auto Stop"
        Me.AutoStopCheckBox.UseVisualStyleBackColor = True
        '
        'AutoResetCheckBox
        '
        Me.AutoResetCheckBox.AutoSize = True
        Me.AutoResetCheckBox.Font = New System.Drawing.Font("宋体", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(134, Byte))
        Me.AutoResetCheckBox.Location = New System.Drawing.Point(112, 17)
        Me.AutoResetCheckBox.Name = "AutoResetCheckBox"
        Me.AutoResetCheckBox.Size = New System.Drawing.Size(96, 17)
        Me.AutoResetCheckBox.TabIndex = 4
        Me.AutoResetCheckBox.Text = "Auto Reset"
        Me.AutoResetCheckBox.UseVisualStyleBackColor = True
        '
        'SimulateCheckBox
        '
        Me.SimulateCheckBox.Appearance = System.Windows.Forms.Appearance.Button
        Me.SimulateCheckBox.Font = New System.Drawing.Font("宋体", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(134, Byte))
        Me.SimulateCheckBox.Location = New System.Drawing.Point(12, 71)
        Me.SimulateCheckBox.Name = "SimulateCheckBox"
        Me.SimulateCheckBox.Size = New System.Drawing.Size(96, 45)
        Me.SimulateCheckBox.TabIndex = 3
        Me.SimulateCheckBox.Text = "Preview"
        Me.SimulateCheckBox.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.SimulateCheckBox.UseVisualStyleBackColor = True
        '
        'HandlePosition
        '
        Me.HandlePosition.AutoSize = True
        Me.HandlePosition.Font = New System.Drawing.Font("宋体", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(134, Byte))
        Me.HandlePosition.Location = New System.Drawing.Point(14, 53)
        Me.HandlePosition.Name = "HandlePosition"
        Me.HandlePosition.Size = New System.Drawing.Size(15, 15)
        Me.HandlePosition.TabIndex = 1
        Me.HandlePosition.Text = "N"
        '
        'SpeedDisplay
        '
        Me.SpeedDisplay.AutoSize = True
        Me.SpeedDisplay.Font = New System.Drawing.Font("Tahoma", 30.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(134, Byte))
        Me.SpeedDisplay.Location = New System.Drawing.Point(6, 17)
        Me.SpeedDisplay.Name = "SpeedDisplay"
        Me.SpeedDisplay.Size = New System.Drawing.Size(62, 36)
        Me.SpeedDisplay.TabIndex = 0
        Me.SpeedDisplay.Text = "0.0"
        '
        'HandleTrackBar
        '
        Me.HandleTrackBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HandleTrackBar.AutoSize = False
        Me.HandleTrackBar.Location = New System.Drawing.Point(112, 71)
        Me.HandleTrackBar.Maximum = 1
        Me.HandleTrackBar.Name = "HandleTrackBar"
        Me.HandleTrackBar.Size = New System.Drawing.Size(549, 43)
        Me.HandleTrackBar.TabIndex = 12
        Me.HandleTrackBar.TickStyle = System.Windows.Forms.TickStyle.Both
        '
        'CopyMotorButton
        '
        Me.CopyMotorButton.Location = New System.Drawing.Point(0, -1)
        Me.CopyMotorButton.Name = "CopyMotorButton"
        Me.CopyMotorButton.Size = New System.Drawing.Size(108, 23)
        Me.CopyMotorButton.TabIndex = 6
        Me.CopyMotorButton.Text = "Copy Down"
        Me.CopyMotorButton.UseVisualStyleBackColor = True
        '
        'MaximumSpeedUpDown
        '
        Me.MaximumSpeedUpDown.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.MaximumSpeedUpDown.Location = New System.Drawing.Point(722, 2)
        Me.MaximumSpeedUpDown.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.MaximumSpeedUpDown.Minimum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.MaximumSpeedUpDown.Name = "MaximumSpeedUpDown"
        Me.MaximumSpeedUpDown.Size = New System.Drawing.Size(48, 21)
        Me.MaximumSpeedUpDown.TabIndex = 7
        Me.MaximumSpeedUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.MaximumSpeedUpDown.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'TopSpeedTip
        '
        Me.TopSpeedTip.AutoSize = True
        Me.TopSpeedTip.Font = New System.Drawing.Font("宋体", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(134, Byte))
        Me.TopSpeedTip.Location = New System.Drawing.Point(628, 2)
        Me.TopSpeedTip.Name = "TopSpeedTip"
        Me.TopSpeedTip.Size = New System.Drawing.Size(88, 16)
        Me.TopSpeedTip.TabIndex = 8
        Me.TopSpeedTip.Text = "Top Speed:"
        '
        'ButtonControlPanel
        '
        Me.ButtonControlPanel.Controls.Add(Me.CopyMotorButton)
        Me.ButtonControlPanel.Controls.Add(Me.TopSpeedTip)
        Me.ButtonControlPanel.Controls.Add(Me.MaximumSpeedUpDown)
        Me.ButtonControlPanel.Enabled = False
        Me.ButtonControlPanel.Location = New System.Drawing.Point(12, 466)
        Me.ButtonControlPanel.Name = "ButtonControlPanel"
        Me.ButtonControlPanel.Size = New System.Drawing.Size(770, 24)
        Me.ButtonControlPanel.TabIndex = 9
        '
        'TimeLineEditControl1
        '
        Me.TimeLineEditControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TimeLineEditControl1.Location = New System.Drawing.Point(12, 170)
        Me.TimeLineEditControl1.MaximumSpeed = 100
        Me.TimeLineEditControl1.Name = "TimeLineEditControl1"
        Me.TimeLineEditControl1.Size = New System.Drawing.Size(769, 289)
        Me.TimeLineEditControl1.TabIndex = 2
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(794, 496)
        Me.Controls.Add(Me.LanguageCombo)
        Me.Controls.Add(Me.TimeLineEditControl1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ButtonControlPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "MainForm"
        Me.Text = "Form1"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.RefVolumeTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ResetSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CutOffSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HandleTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaximumSpeedUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ButtonControlPanel.ResumeLayout(False)
        Me.ButtonControlPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LoadReference As System.Windows.Forms.Button
    Friend WithEvents SimulateTimer As System.Windows.Forms.Timer
    Friend WithEvents TimeLineEditControl1 As MotorSound.TimeLineEditControl
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents LanguageCombo As System.Windows.Forms.ComboBox
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents HandlePosition As System.Windows.Forms.Label
    Friend WithEvents SpeedDisplay As System.Windows.Forms.Label
    Friend WithEvents ResetSpeed As System.Windows.Forms.NumericUpDown
    Friend WithEvents CutOffResetTip As System.Windows.Forms.Label
    Friend WithEvents CutOffSpeed As System.Windows.Forms.NumericUpDown
    Friend WithEvents AutoStopCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents AutoResetCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SimulateCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ZeroSpeed As System.Windows.Forms.Button
    Friend WithEvents ReferenceCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents HandleTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents CopyMotorButton As System.Windows.Forms.Button
    Friend WithEvents MaximumSpeedUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents TopSpeedTip As System.Windows.Forms.Label
    Friend WithEvents RefVolumeTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ButtonControlPanel As System.Windows.Forms.Panel
End Class
