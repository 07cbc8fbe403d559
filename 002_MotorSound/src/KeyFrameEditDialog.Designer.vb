<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KeyFrameEditDialog
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SoundIndexLabel = New System.Windows.Forms.Label()
        Me.SoundIndexUpDown = New System.Windows.Forms.NumericUpDown()
        Me.GainLabel = New System.Windows.Forms.Label()
        Me.GainUpDown = New System.Windows.Forms.NumericUpDown()
        Me.PitchLabel = New System.Windows.Forms.Label()
        Me.PitchUpDown = New System.Windows.Forms.NumericUpDown()
        Me.DisableInterpolationCheckBox = New System.Windows.Forms.CheckBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        CType(Me.SoundIndexUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GainUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PitchUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SoundIndexLabel
        '
        Me.SoundIndexLabel.Location = New System.Drawing.Point(12, 14)
        Me.SoundIndexLabel.Name = "SoundIndexLabel"
        Me.SoundIndexLabel.Size = New System.Drawing.Size(110, 20)
        Me.SoundIndexLabel.TabIndex = 0
        Me.SoundIndexLabel.Text = "Sound"
        '
        'SoundIndexUpDown
        '
        Me.SoundIndexUpDown.Location = New System.Drawing.Point(128, 12)
        Me.SoundIndexUpDown.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.SoundIndexUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.SoundIndexUpDown.Name = "SoundIndexUpDown"
        Me.SoundIndexUpDown.Size = New System.Drawing.Size(90, 21)
        Me.SoundIndexUpDown.TabIndex = 1
        '
        'GainLabel
        '
        Me.GainLabel.Location = New System.Drawing.Point(12, 41)
        Me.GainLabel.Name = "GainLabel"
        Me.GainLabel.Size = New System.Drawing.Size(110, 20)
        Me.GainLabel.TabIndex = 2
        Me.GainLabel.Text = "Gain"
        '
        'GainUpDown
        '
        Me.GainUpDown.DecimalPlaces = 2
        Me.GainUpDown.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.GainUpDown.Location = New System.Drawing.Point(128, 39)
        Me.GainUpDown.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.GainUpDown.Name = "GainUpDown"
        Me.GainUpDown.Size = New System.Drawing.Size(90, 21)
        Me.GainUpDown.TabIndex = 3
        '
        'PitchLabel
        '
        Me.PitchLabel.Location = New System.Drawing.Point(12, 68)
        Me.PitchLabel.Name = "PitchLabel"
        Me.PitchLabel.Size = New System.Drawing.Size(110, 20)
        Me.PitchLabel.TabIndex = 4
        Me.PitchLabel.Text = "Pitch"
        '
        'PitchUpDown
        '
        Me.PitchUpDown.DecimalPlaces = 2
        Me.PitchUpDown.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.PitchUpDown.Location = New System.Drawing.Point(128, 66)
        Me.PitchUpDown.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.PitchUpDown.Name = "PitchUpDown"
        Me.PitchUpDown.Size = New System.Drawing.Size(90, 21)
        Me.PitchUpDown.TabIndex = 5
        '
        'DisableInterpolationCheckBox
        '
        Me.DisableInterpolationCheckBox.Location = New System.Drawing.Point(12, 94)
        Me.DisableInterpolationCheckBox.Name = "DisableInterpolationCheckBox"
        Me.DisableInterpolationCheckBox.Size = New System.Drawing.Size(206, 20)
        Me.DisableInterpolationCheckBox.TabIndex = 6
        Me.DisableInterpolationCheckBox.Text = "Disable interpolation"
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(12, 122)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(100, 23)
        Me.OK_Button.TabIndex = 7
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Location = New System.Drawing.Point(118, 122)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(100, 23)
        Me.Cancel_Button.TabIndex = 8
        Me.Cancel_Button.Text = "Cancel"
        '
        'KeyFrameEditDialog
        '
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(230, 157)
        Me.Controls.Add(Me.SoundIndexLabel)
        Me.Controls.Add(Me.SoundIndexUpDown)
        Me.Controls.Add(Me.GainLabel)
        Me.Controls.Add(Me.GainUpDown)
        Me.Controls.Add(Me.PitchLabel)
        Me.Controls.Add(Me.PitchUpDown)
        Me.Controls.Add(Me.DisableInterpolationCheckBox)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "KeyFrameEditDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Key Frame"
        CType(Me.SoundIndexUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GainUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PitchUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SoundIndexLabel As System.Windows.Forms.Label
    Friend WithEvents SoundIndexUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents GainLabel As System.Windows.Forms.Label
    Friend WithEvents GainUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents PitchLabel As System.Windows.Forms.Label
    Friend WithEvents PitchUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents DisableInterpolationCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class
