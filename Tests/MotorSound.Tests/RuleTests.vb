''' <summary>
''' The rules the preview and the export rest on.
''' </summary>
Public Class RuleTests
    <Fact>
    Public Sub AccelerationFollowsTheCurveAndBrakeShares()
        Dim Train As New MotorSound.TrainParser(TrainFolder.TrainDat)
        Assert.Equal(2, Train.PowerNotches)
        Assert.Equal(4, Train.BrakeNotches)
        ' P1 is 3.0, 2.0, 40, 80. The curve runs straight from 3.0 down to 2.0 up to 40 km/h (2.5
        ' at 20), then follows 2.0 × 40 / v up to 80, then 2.0 × 40 × 80 / v².
        Assert.Equal(2.5, Train.GetAcceleration(1, 20), 6)
        Assert.Equal(2.0 * 40 / 60, Train.GetAcceleration(1, 60), 6)
        Assert.Equal(2.0 * 40 * 80 / 100 ^ 2, Train.GetAcceleration(1, 100), 6)
        ' Notch 5 lies above the top notch and uses P2's curve, which gives 3.0 at 40. Brake notch
        ' 3 of 4 gives 3/4 of the 4.0 in #PERFORMANCE.
        Assert.Equal(3.0, Train.GetAcceleration(5, 40), 6)
        Assert.Equal(0.0, Train.GetAcceleration(0, 40))
        Assert.Equal(-3.0, Train.GetAcceleration(-3, 40), 6)
    End Sub

    <Fact>
    Public Sub PrecedingLinesEndBeforeTheMotorSections()
        ' The header is matched in any case, and the kept text ends with the line break before it.
        Assert.Equal(TrainFolder.TrainDat, New MotorSound.TrainParser(TrainFolder.TrainDat & "#motor_p1" & vbLf & "0,100,128").PrecedingLines)
        Assert.Equal(TrainFolder.TrainDat, New MotorSound.TrainParser(TrainFolder.TrainDat).PrecedingLines)
    End Sub

    <Fact>
    Public Sub SoundCfgMotorSectionMapsIndexesToFiles()
        ' Only the Motor section counts, even with spaces inside the brackets. The comment line
        ' and the text after ; are dropped, and the file path is joined to the folder as written.
        Dim Sound As New MotorSound.SoundParser("[Run]" & vbLf & "0 = run.wav" & vbLf & "[ Motor ]" & vbLf & "; motors" & vbLf & "2 = motor\m2.wav ; second" & vbLf & "[Brake]" & vbLf & "3 = brake.wav", "/train")
        Assert.Equal({2}, Sound.MotorSounds.Keys)
        Assert.Equal(IO.Path.Combine("/train", "motor\m2.wav"), Sound.MotorSounds.Item(2))
    End Sub

    <Fact>
    Public Sub InsertKeyInterpolatesBetweenKeysAndHoldsTheEnds()
        Dim Data As New MotorSound.TimeLineEditControl.MotorSoundData
        Data.SoundData(0).AddRange({New MotorSound.TimeLineEditControl.MotorSoundKey(10, 1, 0.5, 1, False), New MotorSound.TimeLineEditControl.MotorSoundKey(20, 2, 1, 2, True), New MotorSound.TimeLineEditControl.MotorSoundKey(30, 3, 0, 0, False)})
        ' Before the first key the index is -1. At 15, halfway between 10 and 20, the earlier
        ' key's index is kept and gain and pitch meet halfway at 0.75 and 1.5. From a key with
        ' DisableInterpolation, or past the last key, the key itself comes back.
        Assert.Equal(-1, Data.GetInsertKey(0, 5).SoundIndex)
        Dim Between As MotorSound.TimeLineEditControl.MotorSoundKey = Data.GetInsertKey(0, 15)
        Assert.Equal({1, 0.75, 1.5}, {Between.SoundIndex, Between.Gain, Between.Pitch})
        Assert.Same(Data.SoundData(0)(1), Data.GetInsertKey(0, 25))
        Assert.Same(Data.SoundData(0)(2), Data.GetInsertKey(0, 40))
        Assert.Equal(-1, Data.GetInsertKey(1, 40).SoundIndex)
    End Sub
End Class
