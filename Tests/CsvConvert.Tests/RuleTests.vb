''' <summary>
''' The rules the conversion rests on, through the converter's own classes.
''' </summary>
Public Class RuleTests
    ''' <summary>
    ''' Parses the model into an ObjRead with Options, then exports it through a CsvWrite built on
    ''' that parser with the same Options, so both stages see one set of switches.
    ''' </summary>
    Private Shared Function Convert(ByVal Model As String, ByVal Options As ConvertOption) As String
        Dim Parser As New ObjRead
        Parser.Parse(Model, Options)
        Dim Writer As New IO.StringWriter
        ' The expected strings are joined with vbLf, so a writer left on Environment.NewLine would
        ' put CR LF between lines on Windows and make the Contains checks fail.
        Writer.NewLine = vbLf
        Call New CsvWrite(Parser, Options).Export(Writer)
        Return Writer.ToString
    End Function

    <Fact>
    Public Sub SharedCornersBecomeOneVertex()
        ' Face two counts back from the end: -4, -2 and -1 are positions 1, 3 and 4. The corners
        ' are 1/1, 2/1, 3/1 and 1/1, 3/2, 4/2, and only 1/1 repeats, so six corners become five
        ' vertices. Position 3 stays twice because its texture coordinates differ.
        Dim Model As String = "v 0 0 0" & vbLf & "v 1 0 0" & vbLf & "v 1 1 0" & vbLf & "v 0 1 0" & vbLf & "vt 0 0" & vbLf & "vt 1 1" & vbLf & "f 1/1 2/1 3/1" & vbLf & "f -4/1 -2/2 -1/2"
        Dim Result As String = Convert(Model, New ConvertOption)
        Assert.Equal(5, Split(Result, "AddVertex").Length - 1)
        Assert.Contains("AddVertex, 1, 1, 0" & vbLf & "AddVertex, 1, 1, 0" & vbLf & "AddVertex, 0, 1, 0" & vbLf & "AddFace, 0, 1, 2" & vbLf & "AddFace, 0, 3, 4" & vbLf & "SetTextureCoordinates, 0, 0, 0", Result)
        Assert.Contains("SetTextureCoordinates, 3, 1, 1" & vbLf & "SetTextureCoordinates, 4, 1, 1", Result)
        ' With combining turned off, each of the six corners becomes its own vertex.
        Assert.Equal(6, Split(Convert(Model, New ConvertOption With {.DisableVertexCombain = True}), "AddVertex").Length - 1)
    End Sub

    <Fact>
    Public Sub ExchangesComeBeforeReversalsAndOffsetsOnlyMovePositions()
        ' Position 1,2,3 goes through the XY swap to 2,1,3, the YZ swap to 2,3,1 and the Z
        ' reversal to 2,3,-1, and the offset gives -0.5. Normal 0.25,0.5,0.75 follows the same
        ' steps to 0.5,0.75,-0.25 without the offset and is rounded to 0.5, 0.8, -0.2.
        Dim Options As New ConvertOption With {.ExchangeXY = True, .ExchangeYZ = True, .ReverseZ = True, .ZOffset = 0.5, .NormalPosRound = 1}
        Dim Result As String = Convert("v 1 2 3" & vbLf & "vn 0.25 0.5 0.75" & vbLf & "f 1//1 1//1 1//1", Options)
        Assert.Contains("AddVertex, 2, 3, -0.5, 0.5, 0.8, -0.2" & vbLf, Result)
    End Sub

    <Fact>
    Public Sub GroupsAndMaterialsMakeMeshesAndTheFilterPicksThem()
        ' Face 1 2 4 names a fourth position that does not exist, so it is dropped with one
        ' warning. The second g a joins the first, which leaves group a with two faces and b with
        ' one.
        Dim Model As String = "v 0 0 0" & vbLf & "v 1 0 0" & vbLf & "v 1 1 0" & vbLf & "g a" & vbLf & "f 1 2 3" & vbLf & "g b" & vbLf & "f 1 2 3" & vbLf & "g a" & vbLf & "f 3 2 1" & vbLf & "f 1 2 4"
        Dim Options As New ConvertOption
        Dim Parser As New ObjRead
        Parser.Parse(Model, Options)
        Assert.Equal({2, 1}, Parser.Meshes.Select(Function(Mesh) Mesh.Faces.Count))
        Assert.Equal(1, Options.GetWarningNumber("Warning.FaceIndexOutOfRange"))
        Assert.Equal(1, Split(Convert(Model, New ConvertOption With {.ExportGroups = {"b"}}), "CreateMeshBuilder").Length - 1)
        Assert.Equal(1, Split(Convert(Model, New ConvertOption With {.DisableReadGroup = True}), "CreateMeshBuilder").Length - 1)
    End Sub

    <Fact>
    Public Sub RouteKeysAndQuickReplace()
        Dim Route As New RouteRead
        ' Keys get the With prefix and a fixed case, so structure.ground(0) replaces a.obj under
        ' the first key. The .Ground(2) after With Route is not a structure command and is left as
        ' it is.
        Route.Parse("With Structure" & vbLf & ".Ground(0) a.obj, .Ground(1) ba.obj" & vbLf & "structure.ground(0) c.obj" & vbLf & "With Route" & vbLf & ".Ground(2) d.obj", New ConvertOption)
        Assert.Equal({"Structure.Ground(0)", "Structure.Ground(1)"}, Route.StructureReference.Keys)
        Assert.Equal("c.obj", Route.StructureReference.Item("Structure.Ground(0)"))
        ' Each structure file gains .csv once, including ba.obj, which ends in a.obj.
        Assert.Equal("With Structure" & vbLf & ".Ground(0) a.obj.csv, .Ground(1) ba.obj.csv" & vbLf & "structure.ground(0) c.obj.csv" & vbLf & "With Route" & vbLf & ".Ground(2) d.obj", Route.QuickReplace)
    End Sub

    <Fact>
    Public Sub LogLevelsWriteToTheNewestAndReturn()
        Dim Outer As String = IO.Path.GetTempFileName, Inner As String = IO.Path.GetTempFileName
        Log.OpenNext(Outer)
        Log.WriteLine("route {0}", 1)
        Log.OpenNext(Inner)
        Log.WriteLine("model")
        Log.CloseLast()
        ' A level opened with an empty path writes nowhere, so unlogged reaches neither file, and
        ' closing that level sends writes back to Outer.
        Log.OpenNext("")
        Log.WriteLine("unlogged")
        Log.CloseLast()
        Log.WriteLine("route {0}", 2)
        Log.CloseLast()
        ' Trimming U+FEFF keeps a byte order mark at the start of a line out of the comparison.
        Assert.Equal({"route 1", "route 2"}, IO.File.ReadAllLines(Outer).Select(Function(Line) Line.Trim(ChrW(&HFEFF))))
        Assert.Equal({"model"}, IO.File.ReadAllLines(Inner).Select(Function(Line) Line.Trim(ChrW(&HFEFF))))
    End Sub
End Class
