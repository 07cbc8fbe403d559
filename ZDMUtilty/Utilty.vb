''' <summary>
''' Console, argument and file helpers shared by both programs. Numbers are read with the
''' invariant culture.
''' </summary>
Public Module Utilty
    ''' <summary>
    ''' Each program argument is "-name" or "-name=value": the name in lower case, the value after
    ''' the first "=" and empty when there is none.
    ''' </summary>
    Public Function GetCommandLineArgs() As Dictionary(Of String, String)
        Dim Result As New Dictionary(Of String, String)
        For Each Arg As String In Environment.GetCommandLineArgs.Skip(1)
            Dim Name As String = Arg.TrimStart("-")
            Dim Value As String = ""
            If Name.Contains("=") Then
                Value = Name.Substring(Name.IndexOf("=") + 1)
                Name = Name.Substring(0, Name.IndexOf("="))
            End If
            Result.Item(Name.ToLower) = Value
        Next
        Return Result
    End Function

    Public Function ConsoleReadBoolean(ByVal Prompt As String, ByVal TrueKey As ConsoleKey, ByVal FalseKey As ConsoleKey, ByVal DefaultKey As ConsoleKey) As Boolean
        Dim Value As Boolean = True
        Console.Write(Prompt)
        ReadBooleanKey(Value, TrueKey, FalseKey, DefaultKey)
        Return Value
    End Function

    ''' <summary>
    ''' Shows the current value after the prompt. TrueKey sets True, FalseKey False and DefaultKey
    ''' keeps the value, checked in that order.
    ''' </summary>
    Public Sub ConsoleReadBoolean(ByVal Prompt As String, ByRef Value As Boolean, ByVal TrueKey As ConsoleKey, ByVal FalseKey As ConsoleKey, ByVal DefaultKey As ConsoleKey)
        Console.Write("{0}[{1}] ", Prompt, Value)
        ReadBooleanKey(Value, TrueKey, FalseKey, DefaultKey)
    End Sub

    Private Sub ReadBooleanKey(ByRef Value As Boolean, ByVal TrueKey As ConsoleKey, ByVal FalseKey As ConsoleKey, ByVal DefaultKey As ConsoleKey)
        Do
            Dim Key As ConsoleKey = Console.ReadKey(True).Key
            If Key = TrueKey Then
                Value = True
            ElseIf Key = FalseKey Then
                Value = False
            ElseIf Key <> DefaultKey Then
                Continue Do
            End If
            Exit Do
        Loop
        Console.WriteLine()
    End Sub

    ''' <summary>
    ''' An empty line keeps the value, and a line that is no number asks again.
    ''' </summary>
    Public Sub ConsoleReadNumber(ByVal Prompt As String, ByRef Value As Integer)
        Dim Line As String
        Do
            Console.Write("{0}[{1}] ", Prompt, Value)
            Line = Console.ReadLine
        Loop Until Line = "" OrElse TryCopy(Line, Value)
    End Sub

    Public Sub ConsoleReadNumber(ByVal Prompt As String, ByRef Value As Double)
        Dim Line As String
        Do
            Console.Write("{0}[{1}] ", Prompt, Value.ToString(Globalization.CultureInfo.InvariantCulture))
            Line = Console.ReadLine
        Loop Until Line = "" OrElse TryCopy(Line, Value)
    End Sub

    Private Function TryCopy(ByVal Text As String, ByRef Target As Integer) As Boolean
        Dim Result As Integer
        If Not Integer.TryParse(Text, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, Result) Then Return False
        Target = Result
        Return True
    End Function

    Private Function TryCopy(ByVal Text As String, ByRef Target As Double) As Boolean
        Dim Result As Double
        If Not Double.TryParse(Text, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Result) Then Return False
        Target = Result
        Return True
    End Function

    ''' <summary>
    ''' Where the key is present, its converted value goes into Target; a value that does not
    ''' convert leaves it.
    ''' </summary>
    Public Sub DictCopyRef(ByVal Dict As Dictionary(Of String, String), ByVal Key As String, ByRef Target As String)
        If Dict.ContainsKey(Key) Then Target = Dict.Item(Key)
    End Sub

    Public Sub DictCopyRef(ByVal Dict As Dictionary(Of String, String), ByVal Key As String, ByRef Target As Integer)
        If Dict.ContainsKey(Key) Then TryCopy(Dict.Item(Key), Target)
    End Sub

    Public Sub DictCopyRef(ByVal Dict As Dictionary(Of String, String), ByVal Key As String, ByRef Target As Double)
        If Dict.ContainsKey(Key) Then TryCopy(Dict.Item(Key), Target)
    End Sub

    Public Function ReadAllText(ByVal Path As String) As String
        Return IO.File.ReadAllText(Path)
    End Function

    ''' <summary>
    ''' The line break the text uses, or Environment.NewLine when it has none.
    ''' </summary>
    Public Function GetNewLine(ByVal Text As String) As String
        If Text.Contains(vbCrLf) Then Return vbCrLf
        If Text.Contains(vbLf) Then Return vbLf
        If Text.Contains(vbCr) Then Return vbCr
        Return Environment.NewLine
    End Function
End Module
