''' <summary>
''' MotorSound's jobs through its main form, on train folders written here.
''' </summary>
<Collection("MainForm")>
Public Class JobTests
    <Fact>
    Public Sub StartsInTheLanguageAndSwitches()
        ' TrainFolder.Form shows the default instance. Picking a language in the combo
        ' retranslates the menus, the title and the Language object at once.
        Dim Main As MotorSound.MainForm = TrainFolder.Form
        Assert.Equal({"en-us", "zh-cn"}, Main.LanguageCombo.Items.Cast(Of KeyValuePair(Of String, String)).Select(Function(Item) Item.Key))
        Main.LanguageCombo.SelectedIndex = 1
        Assert.Equal("文件", Main.FileToolStripMenuItem.Text)
        Assert.Equal("牵引 1", Main.Language.Translate("TimeLine.Track0"))
        Main.LanguageCombo.SelectedIndex = 0
        Assert.Equal("Motor Sound Editor", Main.Text)
        ' Closing releases the sound; the next use starts a new form.
        Main.Close()
        Assert.True(Main.IsDisposed)
        Assert.NotSame(Main, TrainFolder.Form)
    End Sub

    <Fact>
    Public Sub OpenNeedsAllThreeFiles()
        Dim Main As MotorSound.MainForm = TrainFolder.Form
        ' Each pass leaves out one of the three files. Opening must then show exactly one box,
        ' which gets answered, and must keep the timeline's keys as they were.
        Dim Keys As Integer = Main.TimeLineEditControl1.Data.SoundData(0).Count
        For Each Files As String() In {({"sound.cfg", "motorsoundhelper.mshd"}), ({"train.dat", "motorsoundhelper.mshd"}), ({"train.dat", "sound.cfg"})}
            Dim Train As New TrainFolder(Files)
            Train.Answer(DialogResult.OK, Sub() Main.OpenFolder(Train.Folder))
            Assert.Equal(1, Train.Boxes)
        Next
        Assert.Equal(Keys, Main.TimeLineEditControl1.Data.SoundData(0).Count)
    End Sub
    Private Function OpenTrain() As TrainFolder
        Dim Train As New TrainFolder("train.dat", "sound.cfg", "motorsoundhelper.mshd")
        ' This call is not wrapped in Answer, because a full folder is expected to open without a
        ' box; a box here would wait with nobody to close it.
        TrainFolder.Form.OpenFolder(Train.Folder)
        ' The preview scrolls the timeline; a new train starts at its left end.
        TrainFolder.Form.TimeLineEditControl1.ScrollBar.Value = 0
        Return Train
    End Function

    Private Shared Sub Click(ByVal Button As MouseButtons, ByVal X As Integer, ByVal Row As Integer)
        ' Rows are taken as 16 pixels high, and the point lands 4 pixels into the row, so row 2
        ' gives Y 36.
        TrainFolder.Raise(TrainFolder.Form.TimeLineEditControl1, "Panel_MouseDown", New MouseEventArgs(Button, 1, X, Row * 16 + 4, 0))
    End Sub

    <Fact>
    Public Sub EditsKeysAndMarkersOnTheTimeline()
        Dim Train As TrainFolder = OpenTrain()
        Dim TimeLine As MotorSound.TimeLineEditControl = TrainFolder.Form.TimeLineEditControl1
        ' Row 2 is track 0's sound row, row 3 its gain row; X 100 is slot 3.
        Train.Answer(DialogResult.Cancel, Sub() Click(MouseButtons.Left, 100, 2))
        ' Cancelling the dialog leaves track 0 without a key.
        Assert.Empty(TimeLine.Data.SoundData(0))
        ' The gain row's dialog is given 0.5 and accepted, which adds the key at slot 3; Boxes now
        ' counts both dialogs.
        Train.Answer(DialogResult.OK, Sub() Click(MouseButtons.Left, 100, 3), Sub(Dialog) CType(Dialog, MotorSound.KeyFrameEditDialog).GainUpDown.Value = 0.5D)
        Assert.Equal(2, Train.Boxes)
        Dim Key As MotorSound.TimeLineEditControl.MotorSoundKey = TimeLine.Data.GetKey(0, 3)
        Assert.Equal(0.5, Key.Gain)
        ' A middle click adds a key with no dialog. At X 200 on row 6 the key lands in track 1 at
        ' speed 6, and a right click on the same spot removes it.
        Click(MouseButtons.Middle, 200, 6)
        Assert.Equal(6, TimeLine.Data.SoundData(1).Single.Speed)
        Click(MouseButtons.Right, 200, 6)
        Assert.Empty(TimeLine.Data.SoundData(1))
        ' Left clicks on rows 0 and 5 both add markers, at slots 3 and 6. The right click at slot
        ' 3 removes only that marker.
        Click(MouseButtons.Left, 100, 0)
        Click(MouseButtons.Left, 200, 5)
        Assert.Equal({"3", "6"}, TimeLine.Markers)
        Click(MouseButtons.Right, 100, 0)
        Assert.Equal({"6"}, TimeLine.Markers)
        ' With the timeline scrolled to 20, X 0 is slot 20, so slots count from the scroll
        ' position.
        TimeLine.ScrollBar.Value = 20
        Click(MouseButtons.Middle, 0, 2)
        Assert.NotNull(TimeLine.Data.GetKey(0, 20))
    End Sub

    <Fact>
    Public Sub TopSpeedAndCopyDown()
        Dim Train As TrainFolder = OpenTrain()
        Dim Main As MotorSound.MainForm = TrainFolder.Form
        ' At 0.2 km/h per slot, 150 km/h gives 750 slots.
        Main.MaximumSpeedUpDown.Value = 150
        Assert.Equal(750, Main.TimeLineEditControl1.MaximumSpeed)
        ' Fewer slots than the timeline shows keep it at its start.
        Main.TimeLineEditControl1.MaximumSpeed = 20
        Assert.Equal(0, Main.TimeLineEditControl1.ScrollBar.Value)
        Main.TimeLineEditControl1.Data.SoundData(0).Add(New MotorSound.TimeLineEditControl.MotorSoundKey(10, 0, 1, 1, False))
        ' Copying asks first: No leaves track 2 empty, and Yes copies track 0's key into it.
        Train.Answer(DialogResult.No, Sub() Main.CopyMotorButton.PerformClick())
        Assert.Empty(Main.TimeLineEditControl1.Data.SoundData(2))
        Train.Answer(DialogResult.Yes, Sub() Main.CopyMotorButton.PerformClick())
        Assert.Equal(10, Main.TimeLineEditControl1.Data.SoundData(2).Single.Speed)
        ' Clearing track 0 afterwards leaves the copy in place, so track 2 holds keys of its own.
        Main.TimeLineEditControl1.Data.SoundData(0).Clear()
        Assert.Single(Main.TimeLineEditControl1.Data.SoundData(2))
    End Sub

    <Fact>
    Public Sub SavesOpensAndExports()
        Dim Train As TrainFolder = OpenTrain()
        Dim Main As MotorSound.MainForm = TrainFolder.Form
        Main.MaximumSpeedUpDown.Value = 60
        Main.AutoStopCheckBox.Checked = True
        Main.CutOffSpeed.Value = 40
        Main.ResetSpeed.Value = 5
        ' Data is read only once. After OpenFolder the same object holds the loaded keys, so
        ' opening fills it and does not replace it.
        Dim Data As MotorSound.TimeLineEditControl.MotorSoundData = Main.TimeLineEditControl1.Data
        Data.SoundData(0).Add(New MotorSound.TimeLineEditControl.MotorSoundKey(0, 0, 0.5, 0.8, False))
        Data.SoundData(0).Add(New MotorSound.TimeLineEditControl.MotorSoundKey(50, 1, 1.5, 1.6, False))
        Data.SoundData(3).Add(New MotorSound.TimeLineEditControl.MotorSoundKey(20, 2, 1, 1.25, True))
        ' After this save, reopening must restore every setting and key, and saving again must
        ' produce the same text.
        Train.Answer(DialogResult.OK, Sub() Main.SaveToolStripMenuItem.PerformClick())
        Dim Saved As String = IO.File.ReadAllText(Train.Path("motorsoundhelper.mshd"))
        Data.SoundData(0).Clear()
        Main.MaximumSpeedUpDown.Value = 100
        Main.OpenFolder(Train.Folder)
        Assert.Equal(60D, Main.MaximumSpeedUpDown.Value)
        Assert.True(Main.AutoStopCheckBox.Checked)
        Assert.Equal(5D, Main.ResetSpeed.Value)
        Assert.Equal(1.6, Data.SoundData(0)(1).Pitch)
        Assert.True(Data.SoundData(3).Single.DisableInterpolation)
        Train.Answer(DialogResult.OK, Sub() Main.SaveToolStripMenuItem.PerformClick())
        Assert.Equal(Saved, IO.File.ReadAllText(Train.Path("motorsoundhelper.mshd")))

        Train.Answer(DialogResult.OK, Sub() Main.ExportToolStripMenuItem.PerformClick())
        Dim Lines As String() = IO.File.ReadAllLines(Train.Path("train.dat"))
        ' The exported train.dat has one line before the copied text, followed by the ten lines of
        ' TrainDat unchanged.
        Assert.Equal(TrainFolder.TrainDat.Split(vbLf(0)).Take(10), Lines.Skip(1).Take(10))
        ' One line per 0.2 km/h from 0 to the top speed of 60 km/h.
        Assert.Equal(4 + 4 * 301, Lines.Count(Function(Line) Line.StartsWith("#MOTOR_") Or Line.Contains(",")) - 2)
        Dim P1 As Integer = Array.IndexOf(Lines, "#MOTOR_P1")
        ' Each row is index, pitch × 100 and gain × 128. Slot 0 is key 0 (pitch 0.8, gain 0.5),
        ' written as 80,64, and slot 50 is key 1, written as 160,192, which is then held up to
        ' slot 300. Slot 1 lies a fiftieth of the way between them, so 81.6 and 66.56 round to 82
        ' and 67.
        Assert.Equal({"0,80,64", "0,82,67", "0,83,69"}, Lines.Skip(P1 + 1).Take(3))
        Assert.Equal({"1,160,192", "1,160,192"}, {Lines(P1 + 51), Lines(P1 + 301)})
        ' Track 3's key at slot 20, with gain 1 and pitch 1.25, is exported under #MOTOR_B2.
        Assert.Equal("2,125,128", Lines(Array.IndexOf(Lines, "#MOTOR_B2") + 21))
    End Sub

    <Fact>
    Public Sub PreviewsTheTrainAndTheReference()
        Dim Train As TrainFolder = OpenTrain()
        Dim Main As MotorSound.MainForm = TrainFolder.Form
        Main.HandleTrackBar.Value = 6
        ' Setting Value does not raise Scroll, so the handler is called here directly.
        TrainFolder.Raise(Main, "HandleTrackBar_Scroll", EventArgs.Empty)
        Assert.Equal("P2", Main.HandlePosition.Text)
        Main.AutoResetCheckBox.Checked = False
        Main.AutoStopCheckBox.Checked = True
        Main.CutOffSpeed.Value = 1
        Main.ResetSpeed.Value = 0
        Main.SimulateCheckBox.Checked = True
        Assert.False(Main.TimeLineEditControl1.AllowEdit)
        ' The test steps the preview itself through the tick handler. From rest, P2 gives 4.0
        ' km/h/s, and the first step reaches 0.4.
        TrainFolder.Raise(Main, "SimulateTimer_Tick", EventArgs.Empty)
        Assert.Equal("0.4", Main.SpeedDisplay.Text)
        TrainFolder.Raise(Main, "SimulateTimer_Tick", EventArgs.Empty)
        TrainFolder.Raise(Main, "SimulateTimer_Tick", EventArgs.Empty)
        ' By the third step the speed has passed the cut-off of 1, so auto stop ends the preview
        ' and allows editing again.
        Assert.False(Main.SimulateCheckBox.Checked)
        Assert.True(Main.TimeLineEditControl1.AllowEdit)
        ' Braking at B2 (2 of 4 notches of 4.0 km/h/s) below the cut-off resets to the reset speed.
        Main.HandleTrackBar.Value = 2
        TrainFolder.Raise(Main, "HandleTrackBar_Scroll", EventArgs.Empty)
        Assert.Equal("B2", Main.HandlePosition.Text)
        Main.AutoResetCheckBox.Checked = True
        Main.CutOffSpeed.Value = 10
        Main.ResetSpeed.Value = 30
        ' Zeroing with auto reset on shows the reset speed of 30, and one braking step at 2.0
        ' km/h/s takes it to 29.8.
        Main.ZeroSpeed.PerformClick()
        Assert.Equal("30.0", Main.SpeedDisplay.Text)
        Main.SimulateCheckBox.Checked = True
        TrainFolder.Raise(Main, "SimulateTimer_Tick", EventArgs.Empty)
        Assert.Equal("29.8", Main.SpeedDisplay.Text)
        Main.ResetSpeed.Value = 5
        Main.ZeroSpeed.PerformClick()
        TrainFolder.Raise(Main, "SimulateTimer_Tick", EventArgs.Empty)
        TrainFolder.Raise(Main, "SimulateTimer_Tick", EventArgs.Empty)
        ' With the reset speed of 5 set below the cut-off of 10, two steps after zeroing are
        ' expected to end at 19.8.
        Assert.Equal("19.8", Main.SpeedDisplay.Text)
        Main.SimulateCheckBox.Checked = False

        ' This .mshd names motor0.wav on its fourth line, where the default file has an empty
        ' line, so opening loads it as the reference.
        Train.Write("motorsoundhelper.mshd", "Made with" & vbLf & "500" & vbLf & "0,0,50,0" & vbLf & "motor0.wav" & vbLf & "0" & vbLf & "0" & vbLf & "0" & vbLf & "0")
        Main.OpenFolder(Train.Folder)
        Assert.Equal("motor0.wav", Main.LoadReference.Text)
        ' Playing the reference runs the simulation timer and disables the button panel until it
        ' stops.
        Main.ReferenceCheckBox.Checked = True
        Assert.True(Main.SimulateTimer.Enabled)
        Assert.False(Main.ButtonControlPanel.Enabled)
        Main.ReferenceCheckBox.Checked = False
        Assert.True(Main.ButtonControlPanel.Enabled)
    End Sub
End Class
