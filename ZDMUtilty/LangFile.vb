''' <summary>
''' One text file per language in the Lang folder beside the program, named by its culture in
''' lower case. Its first line is "Name=display name", then "[Program]" sections of Key=Value
''' lines; "\n" in a value stands for a line break.
''' </summary>
Public Class LangFile
    Private Texts As New List(Of KeyValuePair(Of String, String))

    Private Shared Function GetFolder() As String
        Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Lang")
    End Function

    ''' <summary>
    ''' Reads the section AppName of the file for LangName, or of en-us when there is none.
    ''' </summary>
    Public Sub Load(ByVal AppName As String, ByVal LangName As String)
        Dim FileName As String = IO.Path.Combine(GetFolder, LangName.ToLower & ".txt")
        If Not IO.File.Exists(FileName) Then FileName = IO.Path.Combine(GetFolder, "en-us.txt")
        If Not IO.File.Exists(FileName) Then Throw New IO.FileNotFoundException("No language file", FileName)
        Texts.Clear()
        Dim Section As String = ""
        For Each Line As String In IO.File.ReadAllLines(FileName, Text.Encoding.UTF8)
            If Line.StartsWith("[") And Line.TrimEnd.EndsWith("]") Then
                Section = Line.Trim.Trim("[", "]")
            ElseIf Section = AppName And Line.Contains("=") Then
                Texts.Add(New KeyValuePair(Of String, String)(Line.Substring(0, Line.IndexOf("=")).Trim, Line.Substring(Line.IndexOf("=") + 1).Replace("\n", Environment.NewLine)))
            End If
        Next
    End Sub

    ''' <summary>
    ''' The loaded text, or the key itself where there is none.
    ''' </summary>
    Public Function Translate(ByVal Key As String) As String
        For Each Item As KeyValuePair(Of String, String) In Texts
            If Item.Key = Key Then Return Item.Value
        Next
        Return Key
    End Function

    ''' <summary>
    ''' The full keys of a section ("Warning.Xxx" for "Warning"), in file order.
    ''' </summary>
    Public Function GetAllChild(ByVal Section As String) As List(Of String)
        Return Texts.Where(Function(Item) Item.Key.StartsWith(Section & ".")).Select(Function(Item) Item.Key).ToList
    End Function

    ''' <summary>
    ''' Culture (lower case) -> display name of every language file, sorted by culture.
    ''' </summary>
    Public Shared Function GetLanguages() As Dictionary(Of String, String)
        Dim Result As New Dictionary(Of String, String)
        If Not IO.Directory.Exists(GetFolder) Then Return Result
        For Each FileName As String In IO.Directory.GetFiles(GetFolder, "*.txt").OrderBy(Function(Name) Name.ToLower)
            Dim FirstLine As String = IO.File.ReadLines(FileName, Text.Encoding.UTF8).FirstOrDefault
            Result.Item(IO.Path.GetFileNameWithoutExtension(FileName).ToLower) = If(FirstLine, "").Replace("Name=", "")
        Next
        Return Result
    End Function
End Class
