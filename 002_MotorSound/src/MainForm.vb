' A desktop editor for four speed-keyed motor sound curves belonging to a train folder. The curves
' are loaded from and saved to a helper file, and exported into train.dat. OpenFolder parses
' train.dat and sound.cfg, sizes the handle slider and fills TimeLineEditControl1 from the helper
' file. A timer-driven preview then integrates speed from the handle notch and plays the curve
' keys found at that speed. Editing and the button panel stay locked while the timer runs, and are
' unlocked only once a folder has been opened.
Imports System.Globalization.CultureInfo
Imports ZDMUtilty

Public Class MainForm
    Public Language As New LangFile
    ''' <summary>
    ''' Simulated speed. It is multiplied by 5 to get a timeline position, so one timeline slot is
    ''' 0.2 km/h.
    ''' </summary>
    Private TrainSpeed As Double = 0
    Private TrainDatData As TrainParser
    Private TrainSoundConfig As SoundParser
    Private TrainDirectory As String = ""
    Private ReferenceFileName As String = ""
    Private Sub LoadReference_Click(sender As Object, e As EventArgs) Handles LoadReference.Click
        Dim FileSelector As New OpenFileDialog
        With FileSelector
            .FileName = ""
            .Filter = Language.Translate("FileType.Wav")
            .InitialDirectory = TrainDirectory
            .Title = ""
        End With
        If FileSelector.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Only files under the open train folder are accepted, because only a relative path is
            ' stored.
            If Not FileSelector.FileName.Contains(TrainDirectory) Then
                MsgBox(Language.Translate("Message.OuterReference"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            ' Strips the folder and its backslash, so "...\Train\X\snd\ref.wav" becomes
            ' "snd\ref.wav".
            ReferenceFileName = FileSelector.FileName.Replace(TrainDirectory & "\", "")
            OpenReference()
        End If
    End Sub
    Public Sub LoadLanguage(LangName As String)
        Language.Load("MotorSound", LangName)
        '改变COMBO选定项
        For i As Integer = 0 To LanguageCombo.Items.Count - 1 Step 1
            ' Items are matched by Key against the lowercased name. If nothing matches, the
            ' current selection is kept.
            If LanguageCombo.Items.Item(i).Key = LangName.ToLower Then
                LanguageCombo.SelectedIndex = i
                Exit For
            End If
        Next
        Text = Language.Translate("Title")
        FileToolStripMenuItem.Text = Language.Translate("MainForm.Menu.File")
        NewToolStripMenuItem.Text = Language.Translate("MainForm.Menu.Create")
        OpenToolStripMenuItem.Text = Language.Translate("MainForm.Menu.Open")
        SaveToolStripMenuItem.Text = Language.Translate("MainForm.Menu.Save")
        ExportToolStripMenuItem.Text = Language.Translate("MainForm.Menu.Export")
        GroupBox1.Text = Language.Translate("MainForm.SoundTesting")
        AutoResetCheckBox.Text = Language.Translate("MainForm.AutoReset")
        AutoStopCheckBox.Text = Language.Translate("MainForm.AutoStop")
        ZeroSpeed.Text = Language.Translate("MainForm.SpeedReset")
        CutOffResetTip.Text = Language.Translate("MainForm.CutoffResettoTip")
        LoadReference.Text = Language.Translate("MainForm.LoadReference")
        SimulateCheckBox.Text = Language.Translate("MainForm.Preview")
        ReferenceCheckBox.Text = Language.Translate("MainForm.Reference")
        CopyMotorButton.Text = Language.Translate("MainForm.CopyDown")
        TopSpeedTip.Text = Language.Translate("MainForm.TopSpeedTip")
        ' The timeline is redrawn last so it picks up the newly loaded texts.
        TimeLineEditControl1.RedrawUI()
    End Sub

    Private Sub MainForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ALFinalize()
    End Sub

    Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Relative paths used later resolve against the executable's folder rather than wherever
        ' the program was started from.
        System.IO.Directory.SetCurrentDirectory(System.IO.Directory.GetParent(Application.ExecutablePath).FullName)
        ALInitalize()
        Try
            LanguageCombo.DataSource = LangFile.GetLanguages.ToList
            LanguageCombo.DisplayMember = "Value"
            LoadLanguage(InstalledUICulture.Name)
        Catch ex As System.IO.FileNotFoundException
            MsgBox("The program cannot run without any language file installed.", MsgBoxStyle.Critical)
            Application.Exit()
        End Try
    End Sub

    Private Sub LanguageCombo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LanguageCombo.SelectedIndexChanged
        ' The Created guard keeps the DataSource binding and the SelectedIndex set during
        ' MainForm_Load from calling LoadLanguage again before the form exists.
        If Me.Created Then LoadLanguage(LanguageCombo.SelectedItem.Key)
    End Sub

    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenToolStripMenuItem.Click
        Dim FileSelector As New OpenFileDialog
        With FileSelector
            .FileName = ""
            .Filter = Language.Translate("FileType.MshDat")
            Dim OpenbveDir As String = My.Computer.FileSystem.GetParentPath(My.Computer.FileSystem.SpecialDirectories.MyDocuments) & "\AppData\Roaming\openBVE\LegacyContent\Train"
            If My.Computer.FileSystem.DirectoryExists(OpenbveDir) Then .InitialDirectory = OpenbveDir
            .Title = ""
        End With
        If FileSelector.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Only the folder of the chosen file is used; OpenFolder then checks that the three
            ' required files are in it.
            OpenFolder(My.Computer.FileSystem.GetParentPath(FileSelector.FileName))
            MsgBox(Language.Translate("Message.OpenFinish"), MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub SimulateTimer_Tick(sender As Object, e As EventArgs) Handles SimulateTimer.Tick
        ' Maps the slider to a signed notch: negative is brake, 0 is neutral, positive is power.
        ' With 8 brake notches, slider value 3 gives notch -5.
        Dim Notch As Integer = HandleTrackBar.Value - TrainDatData.BrakeNotches
        ' Adds one tenth of GetAcceleration's result on each tick, then clamps the speed at 0 so
        ' braking cannot reverse the train.
        TrainSpeed += TrainDatData.GetAcceleration(Notch, TrainSpeed) / 10
        If TrainSpeed < 0 Then TrainSpeed = 0
        If SimulateCheckBox.Checked Then
            ' Neutral and power notches play curves 0 and 1 (exported as #MOTOR_P1/P2). Brake
            ' notches play curves 2 and 3 (#MOTOR_B1/B2). The other pair is stopped below.
            Dim StartIndex = If(Notch >= 0, 0, 2)
            Dim EndIndex = If(Notch >= 0, 1, 3)
            For i As Integer = StartIndex To EndIndex Step 1
                ' Speed 12.3 looks up timeline position 61.5.
                Dim CurrentKey = TimeLineEditControl1.Data.GetInsertKey(i, TrainSpeed * 5)
                MatchSound(i, CurrentKey.SoundIndex)
                PlaySound(i, CurrentKey.Pitch, CurrentKey.Gain, True)
            Next
            StartIndex = If(Notch < 0, 0, 2)
            EndIndex = If(Notch < 0, 1, 3)
            For i As Integer = StartIndex To EndIndex Step 1
                StopSound(i)
            Next
        End If
        SpeedDisplay.Text = TrainSpeed.ToString("F1")
        ' The scrollbar follows the speed only while the speed fits the timeline. Past the top it
        ' stays where it was.
        If Math.Floor(TrainSpeed * 5) <= TimeLineEditControl1.ScrollBar.Maximum Then
            TimeLineEditControl1.ScrollBar.Value = Math.Floor(TrainSpeed * 5)
            TimeLineEditControl1.RedrawUI()
        End If
        ' A power notch ends the preview once speed rises above the cutoff. A brake notch ends it
        ' once speed falls below it. Neutral never ends it.
        If AutoStopCheckBox.Checked Then
            If Notch < 0 Then
                If TrainSpeed < CutOffSpeed.Value Then SimulateCheckBox.Checked = False
            ElseIf Notch > 0 Then
                If TrainSpeed > CutOffSpeed.Value Then SimulateCheckBox.Checked = False
            End If
        End If
        If AutoResetCheckBox.Checked Then
            If Notch < 0 Then
                ' Braking with cutoff 20 and reset 60 jumps back to 60 on reaching 20. With cutoff
                ' 70 and reset 60 it jumps to 80, so the next tick does not reset again at once.
                If TrainSpeed <= CutOffSpeed.Value Then
                    If CutOffSpeed.Value >= ResetSpeed.Value Then
                        TrainSpeed = CutOffSpeed.Value + 10
                    Else
                        TrainSpeed = ResetSpeed.Value
                    End If
                End If
            ElseIf Notch > 0 Then
                ' Powering with cutoff 80 and reset 10 jumps back to 10. With cutoff 5 and reset
                ' 10 it goes to -5, which the clamp on the next tick turns into 0.
                If TrainSpeed >= CutOffSpeed.Value Then
                    If CutOffSpeed.Value <= ResetSpeed.Value Then
                        TrainSpeed = CutOffSpeed.Value - 10
                    Else
                        TrainSpeed = ResetSpeed.Value
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub AutoResetCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles AutoResetCheckBox.CheckedChanged
        ' Auto-reset and auto-stop exclude each other; checking either one clears the other.
        If AutoResetCheckBox.Checked Then
            AutoStopCheckBox.Checked = False
        End If
    End Sub

    Private Sub AutoStopCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles AutoStopCheckBox.CheckedChanged
        If AutoStopCheckBox.Checked Then
            AutoResetCheckBox.Checked = False
        End If
    End Sub

    Private Sub SimulateCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles SimulateCheckBox.CheckedChanged
        If SimulateCheckBox.Checked Then
            ' When the reference is already playing, speed is not reset, so preview joins the
            ' running reference run.
            If Not ReferenceCheckBox.Checked Then TrainSpeed = ResetSpeed.Value
            TimeLineEditControl1.AllowEdit = False
            ButtonControlPanel.Enabled = False
            SimulateTimer.Start()
        Else
            ' While the reference is playing, the timer keeps running and editing stays locked;
            ' only the motor sounds 0–3 are stopped.
            If Not ReferenceCheckBox.Checked Then
                SimulateTimer.Stop()
                If Not TrainSoundConfig Is Nothing Then
                    TimeLineEditControl1.AllowEdit = True
                    ButtonControlPanel.Enabled = True
                End If
            End If
            For i As Integer = 0 To 3 Step 1
                StopSound(i)
                ' -1 is the same value OpenReference passes for slot 5 when no reference file is
                ' set.
                MatchSound(i, -1)
            Next
        End If
    End Sub

    Private Sub ZeroSpeed_Click(sender As Object, e As EventArgs) Handles ZeroSpeed.Click
        ' Resets to the ResetSpeed value, not to zero.
        TrainSpeed = ResetSpeed.Value
        SpeedDisplay.Text = TrainSpeed.ToString("F1")
    End Sub
    Public Sub OpenFolder(Path As String)
        ' All three files must exist before any state is changed, so a failed open leaves the
        ' previous folder loaded.
        If Not My.Computer.FileSystem.FileExists(IO.Path.Combine(Path, "train.dat")) Then
            MsgBox(Language.Translate("Message.MissingTrainDat"))
            Exit Sub
        End If
        If Not My.Computer.FileSystem.FileExists(IO.Path.Combine(Path, "sound.cfg")) Then
            MsgBox(Language.Translate("Message.MissingSoundCfg"))
            Exit Sub
        End If
        If Not My.Computer.FileSystem.FileExists(IO.Path.Combine(Path, "motorsoundhelper.mshd")) Then
            MsgBox(Language.Translate("Message.MissingMtsHpDat"))
            Exit Sub
        End If
        TrainDatData = New TrainParser(ReadAllText(IO.Path.Combine(Path, "train.dat")))
        TrainSoundConfig = New SoundParser(ReadAllText(IO.Path.Combine(Path, "sound.cfg")), Path)
        ' The slider runs from 0 (deepest brake) to brake plus power notches, and starts at
        ' neutral, which is value BrakeNotches.
        HandleTrackBar.Maximum = TrainDatData.BrakeNotches + TrainDatData.PowerNotches
        HandleTrackBar.Value = TrainDatData.BrakeNotches
        TrainSoundConfig.SyncSoundToOpenAL()
        ' TrainDirectory is set before OpenReference, which builds the reference path from it.
        TrainDirectory = Path
        Dim FileContent As String = ReadAllText(IO.Path.Combine(Path, "motorsoundhelper.mshd"))
        Dim Lines As String() = Split(FileContent, GetNewLine(FileContent))
        ' The file stores slots, and the control shows km/h: "500" shows as 100.
        MaximumSpeedUpDown.Value = CDbl(Lines(1).Trim) / 5
        ' Called directly because ValueChanged does not fire when the loaded value equals the
        ' current one, and the timeline would then keep a stale maximum.
        MaximumSpeedUpDown_ValueChanged(MaximumSpeedUpDown, Nothing)
        Dim Settings As String() = Split(Lines(2), ",")
        AutoResetCheckBox.Checked = Settings(0) = "1"
        AutoStopCheckBox.Checked = Settings(1) = "1"
        CutOffSpeed.Value = Settings(2)
        ResetSpeed.Value = Settings(3)
        ReferenceFileName = Lines(3)
        Dim Counter As Integer = 4
        For i As Integer = 0 To 3 Step 1
            TimeLineEditControl1.Data.SoundData(i).Clear()
            Dim KeyCount As Integer = CInt(Lines(Counter))
            For j As Integer = 1 To KeyCount Step 1
                Counter += 1
                Settings = Split(Lines(Counter), ",")
                Dim AddedKey As New TimeLineEditControl.MotorSoundKey
                AddedKey.Speed = Settings(0)
                AddedKey.SoundIndex = Settings(1)
                AddedKey.Gain = Settings(2)
                AddedKey.Pitch = Settings(3)
                ' The fifth field is 1 or 0, matching what SaveToolStripMenuItem writes.
                AddedKey.DisableInterpolation = CDbl(Settings(4)) = 1
                TimeLineEditControl1.Data.SoundData(i).Add(AddedKey)
            Next
            TimeLineEditControl1.Data.SoundData(i).Sort()
            Counter += 1
        Next
        OpenReference()
        TimeLineEditControl1.RedrawUI()
        GroupBox1.Enabled = True
        TimeLineEditControl1.AllowEdit = True
        ButtonControlPanel.Enabled = True
    End Sub
    Public Sub OpenReference()
        ' With no reference, the button caption goes back to its translated text.
        If ReferenceFileName = "" Then
            LoadReference.Text = Language.Translate("MainForm.LoadReference")
            MatchSound(5, -1)
            Exit Sub
        End If
        ' The reference sound is loaded into buffer 16 and attached to slot 5, the slot that
        ' ReferenceCheckBox and RefVolumeTrackBar play and adjust.
        LoadSound(16, IO.Path.Combine(TrainDirectory, ReferenceFileName))
        MatchSound(5, 16)
        LoadReference.Text = ReferenceFileName
    End Sub

    Private Sub NewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewToolStripMenuItem.Click
        Dim FileSelector As New FolderBrowserDialog
        With FileSelector
            .Description = Language.Translate("Message.TrainFolder")
            Dim OpenbveDir As String = My.Computer.FileSystem.GetParentPath(My.Computer.FileSystem.SpecialDirectories.MyDocuments) & "\AppData\Roaming\openBVE\LegacyContent\Train"
            If My.Computer.FileSystem.DirectoryExists(OpenbveDir) Then .SelectedPath = OpenbveDir
        End With
        If FileSelector.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Overwrites any existing helper file with defaults: top speed 500 slots (100 km/h),
            ' auto-reset and auto-stop off, cutoff 50, reset 0, no reference, four empty curves.
            ' OpenFolder still needs train.dat and sound.cfg to already be in the folder.
            My.Computer.FileSystem.WriteAllText(IO.Path.Combine(FileSelector.SelectedPath, "motorsoundhelper.mshd"), "Made with TalnoroObveToolkit MotorSoundHelper" & Environment.NewLine & _
                                             "500" & Environment.NewLine & _
                                             "0,0,50,0" & Environment.NewLine & _
                                             Environment.NewLine & _
                                             "0" & Environment.NewLine & _
                                             "0" & Environment.NewLine & _
                                             "0" & Environment.NewLine & _
                                             "0", False, System.Text.Encoding.UTF8)
            OpenFolder(FileSelector.SelectedPath)
            MsgBox(Language.Translate("Message.CreateFinish"), MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub HandleTrackBar_Scroll(sender As Object, e As EventArgs) Handles HandleTrackBar.Scroll
        Dim Notch As Integer = HandleTrackBar.Value - TrainDatData.BrakeNotches
        If Notch < 0 Then
            ' Notch -5 shows as "B5" and notch 3 as "P3".
            HandlePosition.Text = "B" & (0 - Notch).ToString
        ElseIf Notch = 0 Then
            HandlePosition.Text = "N"
        Else
            HandlePosition.Text = "P" & Notch.ToString
        End If
    End Sub

    Private Sub ReferenceCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles ReferenceCheckBox.CheckedChanged
        If ReferenceCheckBox.Checked Then
            ' Reference playback cannot start while preview is running; the box is unchecked again
            ' at once.
            If SimulateCheckBox.Checked Then
                ' Unchecking it must not run the branch below, which would stop preview too.
                RemoveHandler ReferenceCheckBox.CheckedChanged, AddressOf ReferenceCheckBox_CheckedChanged
                ReferenceCheckBox.Checked = False
                AddHandler ReferenceCheckBox.CheckedChanged, AddressOf ReferenceCheckBox_CheckedChanged
                Exit Sub
            End If
            ' Holding Ctrl also starts preview. Its handler resets speed and starts the timer,
            ' which this branch then repeats.
            If My.Computer.Keyboard.CtrlKeyDown Then SimulateCheckBox.Checked = True
            ' Plays slot 5 at pitch 1 with gain taken from the slider, so 75 gives 0.75.
            PlaySound(5, 1, RefVolumeTrackBar.Value / 100, True)
            TrainSpeed = ResetSpeed.Value
            TimeLineEditControl1.AllowEdit = False
            ButtonControlPanel.Enabled = False
            SimulateTimer.Start()
        Else
            StopSound(5)
            ' Turning the reference off also ends the preview, and the timer stops no matter what
            ' the preview handler did.
            SimulateCheckBox.Checked = False
            SimulateTimer.Stop()
            If Not TrainSoundConfig Is Nothing Then
                TimeLineEditControl1.AllowEdit = True
                ButtonControlPanel.Enabled = True
            End If
        End If
    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        ' Nothing is written until a folder has been opened.
        If TrainSoundConfig Is Nothing Then Exit Sub
        Dim DatFile As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(IO.Path.Combine(TrainDirectory, "motorsoundhelper.mshd"), False, System.Text.Encoding.UTF8)
        DatFile.WriteLine("Made with TalnoroObveToolkit MotorSoundHelper")
        ' The layout written here is the same one OpenFolder reads, line for line.
        DatFile.WriteLine(TimeLineEditControl1.MaximumSpeed)
        DatFile.WriteLine((If(AutoResetCheckBox.Checked, 1, 0)) & "," & (If(AutoStopCheckBox.Checked, 1, 0)) & "," & CutOffSpeed.Value & "," & ResetSpeed.Value)
        DatFile.WriteLine(ReferenceFileName)
        For i As Integer = 0 To 3 Step 1
            DatFile.WriteLine(TimeLineEditControl1.Data.SoundData(i).Count)
            For Each KeyPoint As TimeLineEditControl.MotorSoundKey In TimeLineEditControl1.Data.SoundData(i)
                DatFile.WriteLine(KeyPoint.Speed & "," & KeyPoint.SoundIndex & "," & KeyPoint.Gain & "," & KeyPoint.Pitch & "," & If(KeyPoint.DisableInterpolation, 1, 0))
            Next
        Next
        DatFile.Flush()
        DatFile.Close()
        MsgBox(Language.Translate("Message.SaveFinish"), MsgBoxStyle.Information)
    End Sub

    Private Sub CopyMotorButton_Click(sender As Object, e As EventArgs) Handles CopyMotorButton.Click
        If MsgBox(Language.Translate("Message.CopyPB"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' ToArray.ToList builds new lists, so later adding or removing keys on a brake curve
            ' does not change the power curve it was copied from.
            TimeLineEditControl1.Data.SoundData(2) = TimeLineEditControl1.Data.SoundData(0).ToArray.ToList
            TimeLineEditControl1.Data.SoundData(3) = TimeLineEditControl1.Data.SoundData(1).ToArray.ToList
            TimeLineEditControl1.RedrawUI()
            MsgBox(Language.Translate("Message.CopyFinish"), MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub RefVolumeTrackBar_Scroll(sender As Object, e As EventArgs) Handles RefVolumeTrackBar.Scroll
        ' Changes the reference gain while it plays, on the same 0–100 scale as PlaySound's call.
        ModSound(5, 1, RefVolumeTrackBar.Value / 100, True)
    End Sub

    Private Sub MaximumSpeedUpDown_ValueChanged(sender As Object, e As EventArgs) Handles MaximumSpeedUpDown.ValueChanged
        ' Timeline maximum in 0.2 km/h slots, so 100 km/h becomes 500.
        TimeLineEditControl1.MaximumSpeed = MaximumSpeedUpDown.Value * 5
    End Sub

    Private Sub ExportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportToolStripMenuItem.Click
        If TrainSoundConfig Is Nothing Then Exit Sub
        ' Overwrites train.dat: the parsed lines before the motor sections are kept, and every
        ' motor section is regenerated.
        Dim DatFile As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(IO.Path.Combine(TrainDirectory, "train.dat"), False, System.Text.Encoding.UTF8)
        DatFile.WriteLine("; Made with TalnoroObveToolkit MotorSoundHelper")
        DatFile.WriteLine(TrainDatData.PrecedingLines)
        Dim MotorNames As String() = {"#MOTOR_P1", "#MOTOR_P2", "#MOTOR_B1", "#MOTOR_B2"}
        For i As Integer = 0 To 3 Step 1
            DatFile.WriteLine(MotorNames(i))
            ' One line per timeline slot of 0.2 km/h, up to the top speed.
            For k As Integer = 0 To TimeLineEditControl1.MaximumSpeed
                ' k runs 0 to MaximumSpeed inclusive, so a maximum of 500 writes 501 lines per
                ' section.
                Dim CurrentPoint As TimeLineEditControl.MotorSoundKey = TimeLineEditControl1.Data.GetInsertKey(i, k)
                ' Each line is sound index, pitch as a percentage and gain on a 128 scale: pitch
                ' 1.05 and gain 0.5 become "105,64".
                DatFile.WriteLine(CurrentPoint.SoundIndex & "," & (CurrentPoint.Pitch * 100) & "," & Math.Round(CurrentPoint.Gain * 128))
            Next
        Next
        DatFile.Flush()
        DatFile.Close()
        MsgBox(Language.Translate("Message.ExportFinish"), MsgBoxStyle.Information)
    End Sub

    Private Sub MainForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Enter toggles preview on and off the same way as clicking SimulateCheckBox.
        If e.KeyCode = Keys.Enter Then
            SimulateCheckBox.Checked = Not SimulateCheckBox.Checked
        End If
    End Sub
End Class
