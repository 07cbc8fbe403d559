''' <summary>
''' Reads the structure references of a CSV route, whose expressions are separated by commas and
''' line breaks. After "With Structure", ".Name(i) file" means "Structure.Name(i) file".
''' </summary>
Public Class RouteRead
    ''' <summary>
    ''' "Structure.Name(i)" -> file; a later definition replaces an earlier one.
    ''' </summary>
    Public StructureReference As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' The route text with every .obj reference replaced by the name of its conversion
    ''' (file.obj -> file.obj.csv).
    ''' </summary>
    Public QuickReplace As String = ""

    Public Sub Parse(ByVal Text As String, ByVal Options As ConvertOption)
        Dim WithName As String = ""
        Dim Pieces As String() = System.Text.RegularExpressions.Regex.Split(Text, "([,\r\n])")
        For Index As Integer = 0 To Pieces.Length - 1
            Dim Expression As String = Pieces(Index).Trim
            If Expression.ToLower.StartsWith("with ") Then
                WithName = Expression.Substring(5).Trim
                Continue For
            End If
            If Expression.StartsWith(".") Then Expression = WithName & Expression
            If Not Expression.ToLower.StartsWith("structure.") Or Not Expression.Contains(" ") Then Continue For
            Dim FileName As String = Expression.Substring(Expression.IndexOf(" ") + 1).Trim
            StructureReference.Item("Structure." & Expression.Substring(10, Expression.IndexOf(" ") - 10)) = FileName
            If IO.Path.GetExtension(FileName).ToLower = ".obj" Then
                Pieces(Index) = Pieces(Index).Insert(Pieces(Index).LastIndexOf(FileName) + FileName.Length, ".csv")
            End If
        Next
        QuickReplace = String.Join("", Pieces)
    End Sub
End Class
