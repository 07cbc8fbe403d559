''' <summary>
''' Each of CsvConvert's jobs, run as its user would, on models and routes written here.
''' </summary>
Public Class JobTests
    ''' <summary>
    ''' These flags go before runs that must not wait for keys. A test that answers a prompt leaves
    ''' out the flag for it, as TakesATypedOutputPath does with -noouthalt.
    ''' </summary>
    Private Const NoHalt As String = "-noprefhalt -noouthalt -noendhalt "
    Private ReadOnly Program As New Program

    ''' <summary>
    ''' The model has four vertices, three texture coordinates and one normal, and the last corner
    ''' of the second face, "4//1", has no texture coordinate. The material is red, with alpha 0.5
    ''' and a texture.
    ''' </summary>
    Private Sub WriteModel(ByVal Name As String, ByVal Group As String)
        Program.Write(Name & ".mtl", "newmtl red", "Kd 1 0 0", "d 0.5", "map_Kd tex.png")
        Program.Write(Name & ".obj", "mtllib " & IO.Path.GetFileName(Name) & ".mtl", "v 0 0 0", "v 1 0 0", "v 1 2 0", "v 0 1 0", "vt 0 0", "vt 1 0", "vt 1 1", "vn 0 0 1", "g " & Group, "usemtl red", "f 1/1/1 2/2/1 3/3/1", "f 1/1/1 3/3/1 4//1")
    End Sub

    <Fact>
    Public Sub HelpLanguagesAndArguments()
        ' The echo shows names lowercased and each value split at the first "=" only, so -File=a=b
        ' becomes [file=a=b].
        Dim Output As String = Program.Run("-help -noendhalt -lang=zh-cn -checkinput -File=a=b")
        Assert.Contains("[help=] [noendhalt=] [lang=zh-cn] [checkinput=] [file=a=b]", Output)
        Assert.Contains("用法", Output)
        Assert.Contains("-vxround=n", Program.Run("-help -noendhalt -lang=en-us"))
        ' With no language file the user is asked whether to go on with the keys.
        IO.File.Copy(Program.Exe, Program.Path("CsvConvert.exe"))
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ZDMUtilty.dll"), Program.Path("ZDMUtilty.dll"))
        ' Answering "y" goes on and shows the raw keys, while "n" stops before the help.
        Output = Program.RunExe(Program.Path("CsvConvert.exe"), "-help -noendhalt", "y")
        Assert.Contains("without any language file", Output)
        Assert.Contains("ConsoleRuntime.Help", Output)
        Assert.DoesNotContain("ConsoleRuntime.Help", Program.RunExe(Program.Path("CsvConvert.exe"), "-help -noendhalt", "n"))
    End Sub

    <Fact>
    Public Sub ConvertsOneModelOrSeveral()
        WriteModel("a", "front")
        WriteModel("b", "back")
        ' A bare name is found in the folder the program starts in.
        Program.Run(NoHalt & """-file=a.obj, " & Program.Path("b.obj") & """")
        For Each Name As String In {"a.obj.csv", "b.obj.csv"}
            Dim Result As String = Program.Read(Name)
            ' A leading byte order mark is trimmed before the file head is compared.
            Assert.StartsWith(Global.CsvConvert.My.Resources.FileHead.Trim, Result.Trim(ChrW(&HFEFF)))
            ' Line breaks are made CRLF so the check holds on any platform. Corner 1/1/1 is vertex
            ' (0, 0, 0) with normal (0, 0, 1).
            Assert.Contains("CreateMeshBuilder" & vbCrLf & "AddVertex, 0, 0, 0, 0, 0, 1", Result.Replace(Environment.NewLine, vbCrLf))
            ' With combining, the second face's 1/1/1 and 3/3/1 reuse numbers 0 and 2, and 4//1
            ' becomes the new number 3.
            Assert.Contains("AddFace, 0, 2, 3", Result)
            ' Alpha 0.5 × 255 = 127.5, which rounds to the even 128.
            Assert.Contains("SetColor, 255, 0, 0, 128", Result)
            Assert.Contains("LoadTexture, tex.png", Result)
            ' Number 2 is corner 3/3/1 with texture (1, 1). Number 3 has no texture coordinate and
            ' writes no line.
            Assert.Contains("SetTextureCoordinates, 2, 1, 1", Result)
        Next
    End Sub

    <Fact>
    Public Sub AppliesTheOptionsOfTheArguments()
        WriteModel("a", "front")
        IO.Directory.CreateDirectory(Program.Path("out"))
        Program.Run(NoHalt & "-file=" & Program.Path("a.obj") & " -output=" & Program.Path("out") & " -exxy -revx -xoffset=0.25 -yoffset=1 -zoffset=2 -vxround=1 -revu -revv -vtround=1 -face2 -skipvxcomb -dispconstat -log -group=x,front")
        Dim Result As String = Program.Read("out/a.obj.csv")
        ' Vertex (1, 2, 0) becomes (2, 1, 0) after the exchange, (-2, 1, 0) after the reversal,
        ' (-1.75, 2, 2) after the offsets and -1.8 at one place. With combining off it is number
        ' 2.
        Assert.Contains("AddVertex, -1.8, 2, 2, 0, 0, 1 ;2", Result)
        ' With combining off, the second face writes three new vertices, numbered 3 to 5.
        Assert.Contains("AddFace2, 3, 4, 5", Result)
        ' Vertex 4 is corner 3/3/1, and reversing U and V turns (1, 1) into (0, 0).
        Assert.Contains("SetTextureCoordinates, 4, 0, 0", Result)
        ' The model has 13 lines, and the log is read beside the input rather than from the out
        ' folder.
        Assert.Contains("Read 13 lines", Program.Read("a.obj.csv.log"))

        ' One output file with append gets every model; another group writes no mesh.
        Program.Run(NoHalt & "-file=" & Program.Path("a.obj") & "," & Program.Path("a.obj") & " -output=" & Program.Path("all.csv") & " -append -revy -revz")
        Program.Run(NoHalt & "-file=" & Program.Path("a.obj") & " -group=back")
        Assert.Equal(2, Split(Program.Read("all.csv"), "CreateMeshBuilder").Length - 1)
        ' This is vertex (1, 2, 0) with Y and Z reversed, and normal (0, 0, 1) with Z reversed.
        Assert.Contains("AddVertex, 1, -2, 0, 0, 0, -1", Program.Read("all.csv"))
        ' The group=back run writes a.obj.csv again, this time with no builder.
        Assert.DoesNotContain("CreateMeshBuilder", Program.Read("a.obj.csv"))
    End Sub

    <Fact>
    Public Sub AsksForTheOptions()
        WriteModel("a", "front")
        ' The keys answer the program's questions in order, and the group answer "back , front"
        ' still keeps mesh front.
        Dim Keys As New List(Of String) From {"e", "2" & vbCr, vbCr, vbCr, "1.5" & vbCr, vbCr, vbCr, "y"}
        Keys.AddRange(Enumerable.Repeat(vbCr, 13))
        Keys.Add("y")
        Keys.AddRange({"back , front" & vbCr, vbCr})
        Program.Run("-noendhalt -file=" & Program.Path("a.obj"), Keys.ToArray)
        Dim Result As String = Program.Read("a.obj.csv")
        Assert.Contains("AddVertex, 0.5, 2, 0, 0, 0, 1", Result)
        Assert.Contains("AddFace2, 0, 1, 2", Result)
    End Sub

    <Fact>
    Public Sub TakesATypedOutputPath()
        WriteModel("a", "front")
        ' Without -noouthalt the program asks for the output, and the keys "i" and a typed path
        ' answer it.
        Program.Run("-noprefhalt -noendhalt -file=" & Program.Path("a.obj"), "i", Program.Path("typed.csv") & vbCr)
        Assert.Contains("CreateMeshBuilder", Program.Read("typed.csv"))
    End Sub

    <Fact>
    Public Sub ConvertsTheModelsOfARoute()
        WriteModel("Object/tree", "front")
        ' Under With Train, ".Folder x" is not a structure. One line holds two expressions, and
        ' pole.csv is not an .obj, so it stays as written.
        Program.Write("Route/r.csv", "With Track", "With Train", ".Folder x", "With Structure", ".Ground(0) tree.obj, .Rail(1) $dyn.x", "Structure.FreeObj(2) tree.obj", ".Pole(0) pole.csv")
        ' tree.obj is looked up in the folder given by -object.
        Dim Output As String = Program.Run(NoHalt & "-log -file=" & Program.Path("Route/r.csv") & " -object=" & Program.Path("Object") & "/")
        Dim Route As String = Program.Read("Route/r_converted.csv")
        ' Only the .obj names gain .csv, and the commas and line breaks between expressions are
        ' kept.
        Assert.Contains(".Ground(0) tree.obj.csv, .Rail(1) $dyn.x" & vbLf & "Structure.FreeObj(2) tree.obj.csv" & vbLf & ".Pole(0) pole.csv", Route)
        Assert.True(IO.File.Exists(Program.Path("Object/tree.obj.csv")))
        Dim Log As String = Program.Read("Route/r.csv.log")
        ' References that are not converted are still logged.
        Assert.Contains("Structure.Rail(1): $dyn.x", Log)
        ' tree.obj is referenced twice and counted twice.
        Assert.Contains("Route r.csv: 2 models converted.", Log)
        ' Each model's reading goes to its own log, not to the route's.
        Assert.DoesNotContain("Reading", Log)
        Assert.Contains("Reading tree.obj", Program.Read("Object/tree.obj.csv.log"))
        ' -chsrrte overwrites the route itself.
        Program.Run(NoHalt & "-chsrrte -file=" & Program.Path("Route/r.csv") & " -object=" & Program.Path("Object") & "/")
        Assert.Contains(".Ground(0) tree.obj.csv", Program.Read("Route/r.csv"))
    End Sub

    <Fact>
    Public Sub ReportsWarningsErrorsAndMissingInput()
        ' With three vertices, "foo bar", "usemtl nothing" and index 9 each add one warning. "f -1
        ' -2 -3" resolves to 2, 1, 0, so two faces are written.
        Program.Write("w.obj", "v 0 0 0", "v 1 0 0", "v 0 1 0", "foo bar", "usemtl nothing", "f 1 2 3", "f 1 2 9", "f -1 -2 -3")
        Dim Output As String = Program.Run(NoHalt & "-nowarnhalt -file=" & Program.Path("w.obj"))
        Assert.Contains("1 x unsupported statement", Output)
        Assert.Contains("1 x usemtl names no material", Output)
        Assert.Contains("1 x face index out of range", Output)
        Assert.Equal(2, Split(Program.Read("w.obj.csv"), "AddFace").Length - 1)
        ' Without -nowarnhalt the user is asked about the warnings, and "n" stops the run.
        Output = Program.Run(NoHalt & "-file=" & Program.Path("w.obj"), "n")
        Assert.Contains("There are 3 warnings", Output)
        Assert.Contains("Stopped by the user", Output)

        Program.Write("bad.obj", "v 0 0 0", "v 1 x 0")
        Output = Program.Run(NoHalt & "-file=" & Program.Path("bad.obj"))
        Assert.Contains("System.FormatException", Output)
        Assert.Contains("OBJ line 2: v 1 x 0", Output)
        ' A missing input file is reported, and a carriage return is the only key given.
        Assert.Contains("The input file does not exist.", Program.Run(NoHalt & "-file=" & Program.Path("none.obj"), vbCr))
    End Sub
End Class
