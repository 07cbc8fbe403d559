<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
''' <summary>
''' A train folder written for a test, and the program's main form (its default instance, as the
''' program itself runs it) with a timer that answers the message boxes it shows.
''' </summary>
Public Class TrainFolder
    Public ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath, "motorsound-" & Guid.NewGuid.ToString("N"))
    Public Const TrainDat As String = "OPENBVE" & vbLf & "#ACCELERATION" & vbLf & "3.0, 2.0, 40, 80 ; P1" & vbLf & "4.0, 3.0, 40, 80" & vbLf & "#PERFORMANCE" & vbLf & "4.0" & vbLf & "#HANDLE" & vbLf & "0" & vbLf & "2" & vbLf & "4" & vbLf
    Public Boxes As Integer = 0

    Public Sub New(ByVal ParamArray Files() As String)
        IO.Directory.CreateDirectory(Folder)
        For Each Name As String In Files
            Select Case Name
                Case "train.dat"
                    Write(Name, TrainDat & "#MOTOR_P1" & vbLf & "0,100,128")
                Case "sound.cfg"
                    Write(Name, "[Motor]" & vbLf & "0 = motor0.wav")
                Case Else
                    Write(Name, "Made with" & vbLf & "500" & vbLf & "0,0,50,0" & vbLf & vbLf & "0" & vbLf & "0" & vbLf & "0" & vbLf & "0")
            End Select
        Next
        Dim Wave As New IO.BinaryWriter(IO.File.Create(Path("motor0.wav")))
        Wave.Write(Text.Encoding.ASCII.GetBytes("RIFF"))
        Wave.Write(36 + 200)
        Wave.Write(Text.Encoding.ASCII.GetBytes("WAVEfmt "))
        Wave.Write(16)
        Wave.Write(&H10001)
        Wave.Write(8000)
        Wave.Write(8000)
        Wave.Write(&H80001)
        Wave.Write(Text.Encoding.ASCII.GetBytes("data"))
        Wave.Write(200)
        Wave.Write(Enumerable.Range(0, 200).Select(Function(i) CByte(128 + If(i Mod 20 < 10, 60, -60))).ToArray)
        Wave.Close()
    End Sub

    Public Function Path(ByVal Name As String) As String
        Return IO.Path.Combine(Folder, Name)
    End Function

    Public Sub Write(ByVal Name As String, ByVal Content As String)
        IO.File.WriteAllText(Path(Name), Content)
    End Sub

    Public Shared Function Form() As MotorSound.MainForm
        Dim Main As MotorSound.MainForm = MotorSound.My.MyProject.Forms.MainForm
        If Not Main.Visible Then Main.Show()
        Application.DoEvents()
        Return Main
    End Function

    ''' <summary>
    ''' Runs Action while a timer answers every modal form (message boxes, the key frame dialog)
    ''' with Answer, OK through its accept button after Fill, and counts them.
    ''' </summary>
    Public Sub Answer(ByVal Answer As DialogResult, ByVal Action As Action, Optional ByVal Fill As Action(Of Form) = Nothing)
        Dim Timer As New Timer With {.Interval = 200}
        AddHandler Timer.Tick, Sub()
                                   For Each Box As Form In Application.OpenForms.Cast(Of Form).ToList
                                       If Box.Modal Then
                                           Boxes += 1
                                           If Fill IsNot Nothing Then Fill(Box)
                                           If Answer = DialogResult.OK And Box.AcceptButton IsNot Nothing Then Box.AcceptButton.PerformClick() Else Box.DialogResult = Answer
                                       End If
                                   Next
                               End Sub
        Timer.Start()
        Try
            Action()
        Finally
            Timer.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' Calls one of the form's or the timeline's event handlers, as its control would.
    ''' </summary>
    Public Shared Sub Raise(ByVal Target As Object, ByVal Handler As String, ByVal Args As EventArgs)
        Target.GetType.GetMethod(Handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Target, {Target, Args})
    End Sub
End Class
