''' <summary>
''' Reads the [Motor] section of sound.cfg: "index = file", the file relative to the train folder.
''' </summary>
Public Class SoundParser
    Friend MotorSounds As New Dictionary(Of Integer, String)

    Public Sub New(ByVal Text As String, ByVal TrainFolder As String)
        Dim Section As String = ""
        For Each Line As String In Split(Text, ZDMUtilty.Utilty.GetNewLine(Text))
            If Line.Contains(";") Then Line = Line.Substring(0, Line.IndexOf(";"))
            Line = Line.Trim
            If Line.StartsWith("[") Then
                Section = Line.Trim("[", "]").Trim.ToLower
            ElseIf Section = "motor" And Line.Contains("=") Then
                Dim Index As Integer
                If Integer.TryParse(Line.Substring(0, Line.IndexOf("=")).Trim, Index) Then
                    MotorSounds.Item(Index) = IO.Path.Combine(TrainFolder, Line.Substring(Line.IndexOf("=") + 1).Trim)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Loads motor sounds 0 to 15 into the buffers of their index; a missing one leaves its buffer
    ''' empty.
    ''' </summary>
    Public Sub SyncSoundToOpenAL()
        For Index As Integer = 0 To 15
            LoadSound(Index, If(MotorSounds.ContainsKey(Index), MotorSounds.Item(Index), ""))
        Next
    End Sub
End Class
