''' <summary>
''' Edits one key of the timeline. OK writes the fields into KeyFrame; Cancel changes nothing.
''' </summary>
Public Class KeyFrameEditDialog
    ''' <summary>
    ''' The caller sets this before showing the dialog, and OK writes the edited values back into
    ''' it.
    ''' </summary>
    Public KeyFrame As TimeLineEditControl.MotorSoundKey
    ''' <summary>
    ''' The field that gets the focus: 1 sound, 2 gain, 3 pitch.
    ''' </summary>
    Public EditPoint As Integer = 1

    ''' <summary>
    ''' VisibleChanged also fires on hiding, so the work runs only when the dialog is shown. The
    ''' texts are translated anew each time, so a changed language shows on the next opening.
    ''' </summary>
    Private Sub KeyFrameEditDialog_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Exit Sub
        Text = MainForm.Language.Translate("KeyFrameEditDialog.Title")
        SoundIndexLabel.Text = MainForm.Language.Translate("KeyFrameEditDialog.SoundIndex")
        GainLabel.Text = MainForm.Language.Translate("KeyFrameEditDialog.Gain")
        PitchLabel.Text = MainForm.Language.Translate("KeyFrameEditDialog.Pitch")
        DisableInterpolationCheckBox.Text = MainForm.Language.Translate("KeyFrameEditDialog.DisableInterpolation")
        OK_Button.Text = MainForm.Language.Translate("KeyFrameEditDialog.OK")
        Cancel_Button.Text = MainForm.Language.Translate("KeyFrameEditDialog.Cancel")
        ' NumericUpDown throws when a value lies outside its Minimum and Maximum, so the key's
        ' values must fit the controls' ranges.
        SoundIndexUpDown.Value = KeyFrame.SoundIndex
        GainUpDown.Value = KeyFrame.Gain
        PitchUpDown.Value = KeyFrame.Pitch
        DisableInterpolationCheckBox.Checked = KeyFrame.DisableInterpolation
        ' EditPoint 1 to 3 selects array index 0 to 2, and any other value throws.
        ActiveControl = {SoundIndexUpDown, GainUpDown, PitchUpDown}(EditPoint - 1)
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        KeyFrame.SoundIndex = SoundIndexUpDown.Value
        KeyFrame.Gain = GainUpDown.Value
        KeyFrame.Pitch = PitchUpDown.Value
        KeyFrame.DisableInterpolation = DisableInterpolationCheckBox.Checked
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
