''' <summary>
''' Writes the meshes of an ObjRead as CSV object commands, one CreateMeshBuilder each.
''' </summary>
Public Class CsvWrite
    ''' <summary>
    ''' Parser supplies Vertices, Normals, TextureCoordinates and Meshes. Options decides the
    ''' transforms, the rounding and which groups are written.
    ''' </summary>
    Private Parser As ObjRead
    Private Options As ConvertOption

    Public Sub New(ByVal Parser As ObjRead, ByVal Options As ConvertOption)
        Me.Parser = Parser
        Me.Options = Options
    End Sub

    ''' <summary>
    ''' Invariant culture keeps the decimal point a dot on any locale, so a decimal comma never
    ''' splits a value across the comma-separated fields.
    ''' </summary>
    Private Shared Function Format(ByVal Value As Double) As String
        Return Value.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Shared Sub Swap(ByRef A As Double, ByRef B As Double)
        Dim T As Double = A
        A = B
        B = T
    End Sub

    ''' <summary>
    ''' The exchanges (XY, YZ, ZX), then the reversals, then the offsets (positions only), then
    ''' rounding to the given places.
    ''' </summary>
    Private Function Transform(ByVal Source As Double(), ByVal IsPosition As Boolean, ByVal Places As Integer) As String
        ' The exchanges run one after another on values already swapped: with XY and YZ both set,
        ' (1, 2, 3) becomes (2, 1, 3) and then (2, 3, 1).
        Dim X As Double = Source(0), Y As Double = Source(1), Z As Double = Source(2)
        If Options.ExchangeXY Then Swap(X, Y)
        If Options.ExchangeYZ Then Swap(Y, Z)
        If Options.ExchangeZX Then Swap(Z, X)
        If Options.ReverseX Then X = -X
        If Options.ReverseY Then Y = -Y
        If Options.ReverseZ Then Z = -Z
        ' Normals get the exchanges and reversals but not the offsets, because shifting a
        ' direction would change it.
        If IsPosition Then
            X += Options.XOffset
            Y += Options.YOffset
            Z += Options.ZOffset
        End If
        ' Math.Round with no mode rounds a midpoint to even, so -1.75 at one place gives -1.8 and
        ' 1.25 gives 1.2.
        Return String.Join(", ", {X, Y, Z}.Select(Function(Value) Format(Math.Round(Value, Places))))
    End Function

    ''' <summary>
    ''' Returns the number of faces written. Only groups named in ExportGroups are written when it
    ''' is set, and meshes with no faces are skipped.
    ''' </summary>
    Public Function Export(ByVal Writer As IO.TextWriter) As Integer
        Dim FaceCount As Integer = 0
        For Each Mesh As ObjRead.Mesh In Parser.Meshes
            If Mesh.Faces.Count = 0 Then Continue For
            ' The group must equal a listed name exactly. A mesh that matches none writes nothing
            ' and adds no faces to the count.
            If Options.ExportGroups IsNot Nothing AndAlso Not Options.ExportGroups.Contains(Mesh.Group) Then Continue For
            Writer.WriteLine("CreateMeshBuilder")
            ' A corner (v/vt/vn) used by several faces becomes one vertex, unless combining is off.
            Dim VertexNumbers As New Dictionary(Of String, Integer)
            Dim Corners As New List(Of Integer())
            Dim FaceLines As New List(Of String)
            For Each Face As Integer()() In Mesh.Faces
                Dim Numbers As New List(Of Integer)
                For Each Corner As Integer() In Face
                    ' The key is built from 0-based indexes, so corner {0, 0, 0} gives "0/0/0" and
                    ' a corner without a texture coordinate gives "3/-1/0".
                    Dim Key As String = String.Join("/", Corner)
                    ' With combining off, every corner writes a new vertex and its key is pointed
                    ' at that newest number, so the lookup below takes the vertex just written.
                    If Options.DisableVertexCombain Or Not VertexNumbers.ContainsKey(Key) Then
                        VertexNumbers.Item(Key) = Corners.Count
                        Corners.Add(Corner)
                        Dim Line As String = "AddVertex, " & Transform(Parser.Vertices(Corner(0)), True, Options.VertexPosRound)
                        ' A corner with no normal (index -1) writes the position alone.
                        If Corner(2) >= 0 Then Line &= ", " & Transform(Parser.Normals(Corner(2)), False, Options.NormalPosRound)
                        ' The appended " ;n" is the vertex's number in this builder, for example "
                        ' ;2" for the third vertex written.
                        If Options.EnableConvertNumberDisplay Then Line &= " ;" & (Corners.Count - 1)
                        Writer.WriteLine(Line)
                    End If
                    Numbers.Add(VertexNumbers.Item(Key))
                Next
                ' Face lines are held back so that every AddVertex of the builder comes before any
                ' AddFace that uses its numbers.
                FaceLines.Add(If(Options.UseFace2, "AddFace2, ", "AddFace, ") & String.Join(", ", Numbers))
            Next
            For Each Line As String In FaceLines
                Writer.WriteLine(Line)
            Next
            FaceCount += FaceLines.Count
            If Mesh.Material IsNot Nothing Then
                ' Colour and alpha are scaled to 0-255 and rounded to even: Kd 1 0 0 with d 0.5
                ' gives 255, 0, 0, 128, because 127.5 goes to the even 128.
                Writer.WriteLine("SetColor, " & String.Join(", ", Mesh.Material.Color.Concat({Mesh.Material.Alpha}).Select(Function(Value) Math.Round(Value * 255))))
                If Mesh.Material.Texture <> "" Then Writer.WriteLine("LoadTexture, " & Mesh.Material.Texture)
            End If
            ' Coordinates are written per vertex number, after SetColor and LoadTexture, and only
            ' for corners that have one. A reversed axis takes 1 - value, so 1 turns into 0.
            For Index As Integer = 0 To Corners.Count - 1
                If Corners(Index)(1) < 0 Then Continue For
                Dim UV As Double() = Parser.TextureCoordinates(Corners(Index)(1))
                Dim U As Double = If(Options.ReverseU, 1 - UV(0), UV(0))
                Dim V As Double = If(Options.ReverseV, 1 - UV(1), UV(1))
                Writer.WriteLine("SetTextureCoordinates, {0}, {1}, {2}", Index, Format(Math.Round(U, Options.TexturePosRound)), Format(Math.Round(V, Options.TexturePosRound)))
            Next
        Next
        Return FaceCount
    End Function
End Class
