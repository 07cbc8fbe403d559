''' <summary>
''' Nested log levels: each writes to the console and, where it has one, to its own file. A route's
''' level goes on after each model's level is closed.
''' </summary>
Public Module Log
    Private Levels As New Stack(Of IO.StreamWriter)

    ''' <summary>
    ''' Starts a new level, with a file unless Path is empty.
    ''' </summary>
    Public Sub OpenNext(ByVal Path As String)
        Levels.Push(If(Path = "", Nothing, New IO.StreamWriter(Path, False, Text.Encoding.UTF8)))
    End Sub

    Public Sub WriteLine(ByVal Format As String, ByVal ParamArray Args() As Object)
        Console.WriteLine(Format, Args)
        If Levels.Count > 0 AndAlso Levels.Peek IsNot Nothing Then Levels.Peek.WriteLine(Format, Args)
    End Sub

    Public Sub Flush()
        Console.Out.Flush()
        If Levels.Count > 0 AndAlso Levels.Peek IsNot Nothing Then Levels.Peek.Flush()
    End Sub

    ''' <summary>
    ''' Closes the newest level and returns to the one before.
    ''' </summary>
    Public Sub CloseLast()
        If Levels.Count = 0 Then Exit Sub
        Dim Last As IO.StreamWriter = Levels.Pop
        If Last IsNot Nothing Then Last.Close()
    End Sub
End Module
