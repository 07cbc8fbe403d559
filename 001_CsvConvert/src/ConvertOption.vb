''' <summary>
''' The conversion settings shared by every input file, and what the parsers report back.
''' </summary>
Public Class ConvertOption
    ' Decimal places of positions, normals and texture coordinates.
    Public VertexPosRound As Integer = 4
    Public NormalPosRound As Integer = 4
    Public TexturePosRound As Integer = 4
    Public XOffset As Double = 0
    Public YOffset As Double = 0
    Public ZOffset As Double = 0
    Public OutputFile As String = ""
    Public ReverseX As Boolean = False
    Public ReverseY As Boolean = False
    Public ReverseZ As Boolean = False
    Public ReverseU As Boolean = False
    Public ReverseV As Boolean = False
    Public ExchangeXY As Boolean = False
    Public ExchangeYZ As Boolean = False
    Public ExchangeZX As Boolean = False
    Public UseFace2 As Boolean = False
    Public DisableVertexCombain As Boolean = False
    Public DisableReadGroup As Boolean = False
    Public EnableConvertNumberDisplay As Boolean = False
    Public EnableRouteChange As Boolean = False
    Public EnableLog As Boolean = False
    Public Append As Boolean = False
    ''' <summary>
    ''' When set, only the groups named here are exported.
    ''' </summary>
    Public ExportGroups As String() = Nothing

    ''' <summary>
    ''' Warning key (as listed under "Warning" in the language file) -> count.
    ''' </summary>
    Public Warnings As New Dictionary(Of String, Integer)
    ' Where each parser is: line number and text.
    Public ObjParserStatus As String = ""
    Public MtlParserStatus As String = ""

    Public Function GetWarningNumber(ByVal Key As String) As Integer
        If Warnings.ContainsKey(Key) Then Return Warnings.Item(Key)
        Return 0
    End Function

    Public Sub AddWarning(ByVal Key As String)
        Warnings.Item(Key) = GetWarningNumber(Key) + 1
    End Sub
End Class
