''' <summary>
''' Reads a Wavefront OBJ model and the MTL files it names into one mesh per group and material, in
''' the order met. Indexes are kept 0-based, -1 where a face corner has none.
''' </summary>
Public Class ObjRead
    ''' <summary>
    ''' The defaults stand for a material that sets no Kd, d, Tr or map_Kd: white, opaque and
    ''' without texture.
    ''' </summary>
    Public Class Material
        Public Color As Double() = {1, 1, 1}
        Public Alpha As Double = 1
        Public Texture As String = ""
    End Class

    ''' <summary>
    ''' Material stays Nothing for faces read before any usemtl or after one naming an unknown
    ''' material, and CsvWrite then writes no SetColor for the mesh.
    ''' </summary>
    Public Class Mesh
        Public Group As String = ""
        Public Material As Material
        ' Each face is a list of corners, each corner {vertex, texture, normal}.
        Public Faces As New List(Of Integer()())
    End Class

    ''' <summary>
    ''' These lists fill in file order, and face corners hold 0-based positions into them.
    ''' </summary>
    Public Vertices As New List(Of Double())
    Public TextureCoordinates As New List(Of Double())
    Public Normals As New List(Of Double())
    Public Materials As New Dictionary(Of String, Material)
    Public Meshes As New List(Of Mesh)

    ''' <summary>
    ''' Words(0) is the keyword, so values start at Words(1). Missing values stay 0 and extra ones
    ''' are ignored, so "vt 0.5" gives {0.5, 0}.
    ''' </summary>
    Private Shared Function ReadNumbers(ByVal Words As String(), ByVal Count As Integer) As Double()
        Dim Result(Count - 1) As Double
        For i As Integer = 0 To Math.Min(Count, Words.Length - 1) - 1
            Result(i) = Double.Parse(Words(i + 1), Globalization.CultureInfo.InvariantCulture)
        Next
        Return Result
    End Function

    Private Shared Function SplitLine(ByVal Line As String) As String()
        ' Everything from the first # onward is a comment.
        If Line.Contains("#") Then Line = Line.Substring(0, Line.IndexOf("#"))
        Return Line.Split(New Char() {" "c, vbTab}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>
    ''' A 1-based index, or a negative one counting back, as a 0-based index; -1 when out of range.
    ''' </summary>
    Private Shared Function ResolveIndex(ByVal Word As String, ByVal Count As Integer) As Integer
        ' With Count 4, "2" gives 1, "-1" gives 3, and "9" or "0" give -1. A word that is not an
        ' integer throws.
        Dim Index As Integer = Integer.Parse(Word, Globalization.CultureInfo.InvariantCulture)
        Index = If(Index < 0, Count + Index, Index - 1)
        Return If(Index >= 0 And Index < Count, Index, -1)
    End Function

    ''' <summary>
    ''' Returns the number of lines read. Each warning is counted in Options.Warnings; a number
    ''' that does not parse throws.
    ''' </summary>
    Public Function Parse(ByVal Text As String, ByVal Options As ConvertOption) As Integer
        ' Lines are split on the line break that ZDMUtilty.Utilty.GetNewLine reports for this
        ' text.
        Dim Lines As String() = Split(Text, ZDMUtilty.Utilty.GetNewLine(Text))
        Dim Group As String = ""
        Dim CurrentMaterial As Material = Nothing
        For LineIndex As Integer = 0 To Lines.Length - 1
            ' The status is set before the line is parsed, so after a throw it still names the
            ' failing line, such as "2: v 1 x 0".
            Options.ObjParserStatus = String.Format("{0}: {1}", LineIndex + 1, Lines(LineIndex))
            Dim Words As String() = SplitLine(Lines(LineIndex))
            If Words.Length = 0 Then Continue For
            ' The arguments are rejoined with single spaces, so "g  a   b" names group "a b".
            Dim Rest As String = String.Join(" ", Words.Skip(1))
            Select Case Words(0).ToLower
                Case "v"
                    Vertices.Add(ReadNumbers(Words, 3))
                Case "vt"
                    TextureCoordinates.Add(ReadNumbers(Words, 2))
                Case "vn"
                    Normals.Add(ReadNumbers(Words, 3))
                Case "f"
                    Dim Face As New List(Of Integer())
                    ' Counts are taken when the face is read, so negative indexes count back from
                    ' the elements defined so far: with three vertices, "f -1 -2 -3" gives 2, 1,
                    ' 0.
                    Dim Counts As Integer() = {Vertices.Count, TextureCoordinates.Count, Normals.Count}
                    For Each Word As String In Words.Skip(1)
                        Dim Parts As String() = Word.Split("/")
                        Dim Corner As Integer() = {-1, -1, -1}
                        ' Only the first three slash parts are read. The vertex part is always
                        ' resolved and the others only when not empty, so "4//1" keeps texture -1,
                        ' and an empty vertex part throws.
                        For Part As Integer = 0 To Math.Min(Parts.Length, 3) - 1
                            If Part = 0 Or Parts(Part) <> "" Then
                                Corner(Part) = ResolveIndex(Parts(Part), Counts(Part))
                                If Corner(Part) = -1 Then Face = Nothing
                            End If
                        Next
                        ' One bad corner drops the whole face with a single warning and stops
                        ' reading its remaining corners.
                        If Face Is Nothing Then
                            ' The whole face is skipped.
                            Options.AddWarning("Warning.FaceIndexOutOfRange")
                            Exit For
                        End If
                        Face.Add(Corner)
                    Next
                    ' Faces go to the mesh for the current group and material, which is created
                    ' the first time that pair is met.
                    If Face IsNot Nothing Then GetMesh(Group, CurrentMaterial).Faces.Add(Face.ToArray)
                Case "g", "o"
                    ' With DisableReadGroup the group stays "", so meshes are split only by
                    ' material.
                    If Not Options.DisableReadGroup Then Group = Rest
                Case "usemtl"
                    ' An unknown name clears the material rather than keeping the previous one.
                    CurrentMaterial = Nothing
                    If Materials.ContainsKey(Rest) Then
                        CurrentMaterial = Materials.Item(Rest)
                    Else
                        Options.AddWarning("Warning.MaterialNotFound")
                    End If
                Case "mtllib"
                    ' The name is checked as written, so a relative path is resolved against the
                    ' current directory.
                    If IO.File.Exists(Rest) Then
                        ParseMaterials(ZDMUtilty.Utilty.ReadAllText(Rest), Options)
                    Else
                        Options.AddWarning("Warning.MtlNotFound")
                    End If
                ' Smoothing groups are passed over without a warning, while every other unknown
                ' statement adds one warning per line.
                Case "s"
                Case Else
                    Options.AddWarning("Warning.UnsupportedStatement")
            End Select
        Next
        ' Blank and comment-only lines are counted too.
        Return Lines.Length
    End Function

    Private Function GetMesh(ByVal Group As String, ByVal Material As Material) As Mesh
        For Each Item As Mesh In Meshes
            ' Materials are matched by reference, so two meshes merge only when both hold the same
            ' Material object.
            If Item.Group = Group And Item.Material Is Material Then Return Item
        Next
        Dim Result As New Mesh With {.Group = Group, .Material = Material}
        Meshes.Add(Result)
        Return Result
    End Function

    ''' <summary>
    ''' Reads newmtl, Kd, d or Tr and map_Kd; other statements are passed over.
    ''' </summary>
    Private Sub ParseMaterials(ByVal Text As String, ByVal Options As ConvertOption)
        Dim Lines As String() = Split(Text, ZDMUtilty.Utilty.GetNewLine(Text))
        Dim Current As Material = Nothing
        For LineIndex As Integer = 0 To Lines.Length - 1
            ' The MTL has its own status, so a throw inside it shows the MTL line while
            ' ObjParserStatus still holds the mtllib line.
            Options.MtlParserStatus = String.Format("{0}: {1}", LineIndex + 1, Lines(LineIndex))
            Dim Words As String() = SplitLine(Lines(LineIndex))
            If Words.Length = 0 Then Continue For
            Select Case Words(0).ToLower
                Case "newmtl"
                    Current = New Material
                    ' A repeated newmtl name replaces the earlier entry, but meshes already
                    ' holding the earlier object keep it.
                    Materials.Item(String.Join(" ", Words.Skip(1))) = Current
                Case "kd"
                    Current.Color = ReadNumbers(Words, 3)
                Case "d"
                    Current.Alpha = ReadNumbers(Words, 1)(0)
                Case "tr"
                    ' d and Tr set the same field, so whichever comes later wins: Tr 0.25 gives
                    ' alpha 0.75.
                    Current.Alpha = 1 - ReadNumbers(Words, 1)(0)
                Case "map_kd"
                    ' The texture name is kept as written, and CsvWrite emits it unchanged after
                    ' LoadTexture.
                    Current.Texture = String.Join(" ", Words.Skip(1))
            End Select
        Next
    End Sub
End Class
