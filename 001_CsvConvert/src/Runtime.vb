''' <summary>
''' Converts OBJ models, and route CSV files that refer to them, into CSV output from the console.
''' Main reads command-line switches into a dictionary and loads the language text. It then collects
''' input files and one ConvertOption, from switches or from console prompts and dialogs, and passes
''' each file to ParseSingleFile. ParseSingleFile runs .obj text through ObjRead and then CsvWrite.
''' For a route CSV it runs RouteRead, finds an object folder, converts each referenced .obj by
''' calling itself, and writes the rewritten route. The shared Language field and the one
''' ConvertOption carry across every file, and several failure paths call End, which stops the whole
''' process and not just the current file.
''' </summary>
Friend Module Runtime
    ''' <summary>
    ''' Shared text source for both methods; every user-facing string below goes through its
    ''' Translate calls, so it must be loaded before the first message is printed.
    ''' </summary>
    Public Language As New ZDMUtilty.LangFile()

    <STAThread>
    Public Sub Main()
        Dim Option1 As New ConvertOption
        ' Switches are looked up only by key, so a bare flag such as help counts as set whatever
        ' value it carries; value switches such as file, lang or output are read through the
        ' dictionary's values.
        Dim Args1 As Dictionary(Of String, String) = ZDMUtilty.Utilty.GetCommandLineArgs
        ' Diagnostic echo of every parsed key and value, printed as { [key=value] ... } before any
        ' other output.
        If Args1.ContainsKey("checkinput") Then
            Console.Write("{ ")
            For Each Item1 As KeyValuePair(Of String, String) In Args1
                Console.Write("[{0}={1}] ", Item1.Key, Item1.Value)
            Next
            Console.WriteLine("}")
        End If

        Dim LCID1 As String = "en-us"
        If Args1.ContainsKey("lang") Then
            LCID1 = Args1.Item("lang")
        Else
            ' Without a lang switch the installed UI culture name is used, so the starting value
            ' above is always replaced.
            LCID1 = Globalization.CultureInfo.InstalledUICulture.Name
        End If

        Try
            Language.Load("CsvConvert", LCID1)
        Catch ex As IO.FileNotFoundException
            Console.WriteLine("The program cannot show the proper text without any language file installed.")
            If Not ZDMUtilty.Utilty.ConsoleReadBoolean("Do you want to use the default expression? [Y/N] :", ConsoleKey.Y, ConsoleKey.N, ConsoleKey.Enter) Then
                End
            End If
        End Try

        Console.WriteLine(Language.Translate("ConsoleRuntime.Copyright"), My.Application.Info.Version.ToString)

        If Args1.ContainsKey("help") Then
            Console.WriteLine(Language.Translate("ConsoleRuntime.Help"))
            ' The help path ends the program straight away, so no conversion switches are looked
            ' at after help.
            If Not Args1.ContainsKey("noendhalt") Then ZDMUtilty.Utilty.ConsoleReadBoolean(Language.Translate("ConsoleRuntime.PressEnterToExit"), ConsoleKey.Enter, ConsoleKey.Enter, ConsoleKey.Enter)
            End
        End If

        If Not Args1.ContainsKey("notips") Then
            Console.WriteLine(Language.Translate("ConsoleRuntime.WarmTip"))
        End If

        '开始选择要转换的文件
        Dim Open As String()
        If Args1.ContainsKey("file") Then
            ' Several inputs can be given as one comma-separated switch value; each piece is
            ' trimmed later before it is used as a path.
            Open = Args1.Item("file").Split(",")
        Else
            Dim OpenDialog As New Windows.Forms.OpenFileDialog
            With OpenDialog
                .Title = Language.Translate("Interface.OpenFileTitle")
                .Filter = Language.Translate("Interface.OpenFileFilter")
                .FileName = ""
                .Multiselect = True
            End With
            ' Cancelling the open dialog ends the program, so Open always holds at least one name
            ' past this point, which the folder dialog below depends on through Open(0).
            If OpenDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                Open = OpenDialog.FileNames
            Else
                End
            End If
        End If

        ' Each value switch is given with the option field it may fill; the fields are passed in
        ' so the helper can store the argument when that key is present.
        ZDMUtilty.Utilty.DictCopyRef(Args1, "vxround", Option1.VertexPosRound)
        ZDMUtilty.Utilty.DictCopyRef(Args1, "vnround", Option1.NormalPosRound)
        ZDMUtilty.Utilty.DictCopyRef(Args1, "vtround", Option1.TexturePosRound)
        ZDMUtilty.Utilty.DictCopyRef(Args1, "xoffset", Option1.XOffset)
        ZDMUtilty.Utilty.DictCopyRef(Args1, "yoffset", Option1.YOffset)
        ZDMUtilty.Utilty.DictCopyRef(Args1, "zoffset", Option1.ZOffset)
        ZDMUtilty.Utilty.DictCopyRef(Args1, "output", Option1.OutputFile)
        Dim ExportGroup As String = ""
        ' Group names are kept as raw text here and split only after the interactive step, because
        ' the prompts can replace this text.
        ZDMUtilty.Utilty.DictCopyRef(Args1, "group", ExportGroup)

        ' Presence-only switches can turn these settings on but never off; only the interactive
        ' prompts below can clear them again.
        If Args1.ContainsKey("revu") Then Option1.ReverseU = True
        If Args1.ContainsKey("revv") Then Option1.ReverseV = True
        If Args1.ContainsKey("append") Then Option1.Append = True

        If Args1.ContainsKey("revx") Then Option1.ReverseX = True
        If Args1.ContainsKey("revy") Then Option1.ReverseY = True
        If Args1.ContainsKey("revz") Then Option1.ReverseZ = True
        If Args1.ContainsKey("exxy") Then Option1.ExchangeXY = True
        If Args1.ContainsKey("exyz") Then Option1.ExchangeYZ = True
        If Args1.ContainsKey("exzx") Then Option1.ExchangeZX = True
        If Args1.ContainsKey("face2") Then Option1.UseFace2 = True
        If Args1.ContainsKey("skipvxcomb") Then Option1.DisableVertexCombain = True
        If Args1.ContainsKey("dispconstat") Then Option1.EnableConvertNumberDisplay = True
        If Args1.ContainsKey("chsrrte") Then Option1.EnableRouteChange = True
        If Args1.ContainsKey("log") Then Option1.EnableLog = True

        '开始设置相关属性
        Dim AskedOption As Boolean = If(Args1.ContainsKey("noprefhalt"), False, ZDMUtilty.Utilty.ConsoleReadBoolean(Language.Translate("ConsoleRuntime.Option.HaltInput"), ConsoleKey.E, ConsoleKey.Enter, ConsoleKey.Enter))
        If AskedOption Then
            Console.WriteLine(Language.Translate("ConsoleRuntime.Option.InputNumber"))
            ' Each number prompt gets the current value, so a value from the command line is what
            ' the user sees and may keep.
            ZDMUtilty.Utilty.ConsoleReadNumber(Language.Translate("ConsoleRuntime.Option.VXRound"), Option1.VertexPosRound)
            ZDMUtilty.Utilty.ConsoleReadNumber(Language.Translate("ConsoleRuntime.Option.VTRound"), Option1.TexturePosRound)
            ZDMUtilty.Utilty.ConsoleReadNumber(Language.Translate("ConsoleRuntime.Option.VNRound"), Option1.NormalPosRound)
            ZDMUtilty.Utilty.ConsoleReadNumber(Language.Translate("ConsoleRuntime.Option.XOffset"), Option1.XOffset)
            ZDMUtilty.Utilty.ConsoleReadNumber(Language.Translate("ConsoleRuntime.Option.YOffset"), Option1.YOffset)
            ZDMUtilty.Utilty.ConsoleReadNumber(Language.Translate("ConsoleRuntime.Option.ZOffset"), Option1.ZOffset)
            Console.WriteLine()
            Console.WriteLine(Language.Translate("ConsoleRuntime.Option.InputBoolean"))
            ' The yes/no prompts follow the same pattern as the number prompts: the current flag
            ' goes in and may be updated by the answer.
            ZDMUtilty.Utilty.ConsoleReadBoolean(Language.Translate("ConsoleRuntime.Option.ReverseX"), Option1.ReverseX, ConsoleKey.Y, ConsoleKey.N, ConsoleKey.Enter)
            ZDMUtilty.Utilty.ConsoleReadBoolean(Language.Translate("ConsoleRuntime.Option.ReverseY"), Option1.ReverseY, ConsoleKey.Y, ConsoleKey.N, ConsoleKey.Enter)
            ZDMUtilty.Utilty.ConsoleReadBoolean(Language.Translate("ConsoleRuntime.Option.ReverseZ"), Option1.ReverseZ, ConsoleKey.Y, ConsoleKey.N, ConsoleKey.Enter)
            ZDMUtilty.Utilty.ConsoleReadBoolean(Language.Translate("ConsoleRuntime.Option.ReverseU"), Option1.ReverseU, ConsoleKey.Y, ConsoleKey.N, ConsoleKey.Enter)
            ZDMUtilty.Utilty.ConsoleReadBoolean(Language.Translate("ConsoleRuntime.Option.ReverseV"), Option1.ReverseV, ConsoleKey.Y, ConsoleKey.N, ConsoleKey.Enter)
            ZDMUtilty.Utilty.ConsoleReadBoolean(Language.Translate("ConsoleRuntime.Option.ExchangeXY"), Option1.ExchangeXY, ConsoleKey.Y, ConsoleKey.N, ConsoleKey.Enter)
            ZDMUtilty.Utilty.ConsoleReadBoolean(Language.Translate("ConsoleRuntime.Option.ExchangeYZ"), Option1.ExchangeYZ, ConsoleKey.Y, ConsoleKey.N, ConsoleKey.Enter)
            ZDMUtilty.Utilty.ConsoleReadBoolean(Language.Translate("ConsoleRuntime.Option.ExchangeZX"), Option1.ExchangeZX, ConsoleKey.Y, ConsoleKey.N, ConsoleKey.Enter)
            ZDMUtilty.Utilty.ConsoleReadBoolean(Language.Translate("ConsoleRuntime.Option.ExportLog"), Option1.EnableLog, ConsoleKey.Y, ConsoleKey.N, ConsoleKey.Enter)
            ZDMUtilty.Utilty.ConsoleReadBoolean(Language.Translate("ConsoleRuntime.Option.EnableNumber"), Option1.EnableConvertNumberDisplay, ConsoleKey.Y, ConsoleKey.N, ConsoleKey.Enter)
            ZDMUtilty.Utilty.ConsoleReadBoolean(Language.Translate("ConsoleRuntime.Option.Append"), Option1.Append, ConsoleKey.Y, ConsoleKey.N, ConsoleKey.Enter)
            ZDMUtilty.Utilty.ConsoleReadBoolean(Language.Translate("ConsoleRuntime.Option.EnableRouteChange"), Option1.EnableRouteChange, ConsoleKey.Y, ConsoleKey.N, ConsoleKey.Enter)
            ZDMUtilty.Utilty.ConsoleReadBoolean(Language.Translate("ConsoleRuntime.Option.SkipVCombain"), Option1.DisableVertexCombain, ConsoleKey.Y, ConsoleKey.N, ConsoleKey.Enter)
            ' DisableReadGroup has no command-line key in this code, so this prompt is the only
            ' place here that sets it.
            ZDMUtilty.Utilty.ConsoleReadBoolean(Language.Translate("ConsoleRuntime.Option.SkipReadGroup"), Option1.DisableReadGroup, ConsoleKey.Y, ConsoleKey.N, ConsoleKey.Enter)
            ZDMUtilty.Utilty.ConsoleReadBoolean(Language.Translate("ConsoleRuntime.Option.UseFace2"), Option1.UseFace2, ConsoleKey.Y, ConsoleKey.N, ConsoleKey.Enter)
            '成组输入
            Console.WriteLine()
            Console.WriteLine(Language.Translate("ConsoleRuntime.Option.InputCommaString"))
            Console.Write(Language.Translate("ConsoleRuntime.Option.ExportGroup"))
            ' The typed line always replaces any group switch, so an empty answer clears the group
            ' selection.
            ExportGroup = Console.ReadLine()
        End If

        If Not Args1.ContainsKey("noouthalt") Then
            '选择转换后文件保存的位置
            Console.Write(Language.Translate("ConsoleRuntime.Option.OutputTarget"))
            Dim InputKey As ConsoleKey = ConsoleKey.NoName
            Do
                InputKey = Console.ReadKey(True).Key
            Loop Until InputKey = ConsoleKey.F Or InputKey = ConsoleKey.D Or InputKey = ConsoleKey.I Or InputKey = ConsoleKey.Enter
            ' The chosen letter is echoed by its key name; Enter only ends the line and leaves
            ' OutputFile as it was.
            If InputKey <> ConsoleKey.Enter Then Console.WriteLine(InputKey.ToString) Else Console.WriteLine()
            Select Case InputKey
                Case ConsoleKey.D
                    Dim FolderDialog As New Windows.Forms.FolderBrowserDialog()
                    ' The folder dialog opens at the first input's folder. A folder chosen here
                    ' makes each input get its own file name, built inside ParseSingleFile.
                    FolderDialog.SelectedPath = IO.Path.GetDirectoryName(Open(0))
                    FolderDialog.Description = Language.Translate("Interface.SelectOutputFolder")
                    With FolderDialog
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Option1.OutputFile = .SelectedPath
                        End If
                    End With
                Case ConsoleKey.F
                    Dim FileDialog As New Windows.Forms.SaveFileDialog
                    With FileDialog
                        .Title = Language.Translate("Interface.SaveFileTitle")
                        .Filter = Language.Translate("Interface.SaveFileFilter")
                        .FileName = ""
                    End With
                    If FileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Option1.OutputFile = FileDialog.FileName
                    End If
                Case ConsoleKey.I
                    Console.WriteLine(Language.Translate("ConsoleRuntime.Option.EnterOutput"))
                    ' Typed text is stored as is; ParseSingleFile later decides whether it names a
                    ' folder or a file.
                    Option1.OutputFile = Console.ReadLine
            End Select
        End If

        '选择需要转换的成组
        If ExportGroup <> "" Then
            ' Each name is trimmed, so "a, b" gives "a" and "b".
            Option1.ExportGroups = Split(ExportGroup, ",").Select(Function(Name) Name.Trim).ToArray
        End If

        '开始转换输入文件

        For Each item1 As String In Open
            ' Names from the file switch may carry spaces around the commas, hence the trim.
            Dim Input As String = item1.Trim
            ParseSingleFile(Input, Args1, Option1)
        Next
        ' The final pause runs only when every file has returned normally, because failures inside
        ' ParseSingleFile call End first.
        If Not Args1.ContainsKey("noendhalt") Then ZDMUtilty.Utilty.ConsoleReadBoolean(Language.Translate("ConsoleRuntime.PressEnterToExit"), ConsoleKey.Enter, ConsoleKey.Enter, ConsoleKey.Enter)
    End Sub

    ''' <summary>
    ''' Converts one path by its extension; unknown extensions and CSV files without route markers
    ''' are passed over. It calls itself for each .obj structure a route refers to, and it reuses
    ''' the same Args and Preference on every call.
    ''' </summary>
    Public Sub ParseSingleFile(ByVal Input As String, ByRef Args As Dictionary(Of String, String), ByRef Preference As ConvertOption)
        Input = Input.Trim
        Console.WriteLine()
        ' A missing input ends the whole run after a pause, even when it is a structure reached
        ' through a route.
        If Not IO.File.Exists(Input) Then
            Console.WriteLine(Language.Translate("Exception.InputNotFound"))
            ZDMUtilty.Utilty.ConsoleReadBoolean(Language.Translate("ConsoleRuntime.PressEnterToExit"), ConsoleKey.Enter, ConsoleKey.Enter, ConsoleKey.Enter)
            End
        End If
        ' The full path keeps naming this file after the current folder moves below.
        Input = IO.Path.GetFullPath(Input)
        Dim Result As String = ZDMUtilty.Utilty.ReadAllText(Input)
        ' Changing the current folder makes later relative paths resolve against this input's own
        ' folder; nested calls change it again for each structure.
        IO.Directory.SetCurrentDirectory(My.Computer.FileSystem.GetParentPath(Input))
        ' Warning counts are reset for each file, so the report below covers only this file, while
        ' every other setting carries over to the next file.
        Preference.Warnings.Clear()
        ' Lowercasing the extension lets .OBJ and .Obj match as well.
        Select Case IO.Path.GetExtension(Input).ToLower
            Case ".obj"
                ' An empty name is passed when logging is off.
                Log.OpenNext(If(Preference.EnableLog, Input & ".csv.log", ""))
                Dim StartTime As DateTime = Now
                Try
                    Dim Parser As New ObjRead()
                    Log.WriteLine(Language.Translate("ConsoleRuntime.ReadStarted"), IO.Path.GetFileName(Input))
                    'Parse
                    Dim ParserResult As Integer = Parser.Parse(Result, Preference)
                    Log.WriteLine(Language.Translate("ConsoleRuntime.ReadFinished"), ParserResult)
                    Dim WarnCount As Integer = 0
                    ' The warning keys are taken from the language file's Warning section, and
                    ' each key's count comes from Preference; keys with a zero count are left out
                    ' of both the report and the total.
                    For Each Item1 As String In Language.GetAllChild("Warning")
                        Dim ActCount As Integer = Preference.GetWarningNumber(Item1)
                        If ActCount > 0 Then
                            WarnCount += ActCount
                            Log.WriteLine(Language.Translate("ConsoleRuntime.WarningReport"), ActCount, Language.Translate(Item1))
                        End If
                    Next
                    '如需要输出警告，则输出
                    If WarnCount > 0 And Not Args.ContainsKey("nowarnhalt") Then
                        Log.WriteLine(Language.Translate("ConsoleRuntime.WarningHalt"), WarnCount)
                        If Not ZDMUtilty.Utilty.ConsoleReadBoolean("        [Y/N] ? ", ConsoleKey.Y, ConsoleKey.N, ConsoleKey.NoName) Then
                            Throw New Exception(Language.Translate("Exception.UserAbort"))
                        End If
                    End If
                    Log.Flush()
                    Dim FinalOutput As String
                    ' For example, OutputFile D:\out that is an existing folder gives
                    ' D:\out\a.obj.csv for input a.obj. A value that is not an existing folder is
                    ' used as the file name itself. With no output set, the CSV goes beside the
                    ' input as a.obj.csv.
                    If Preference.OutputFile <> "" Then
                        If IO.Directory.Exists(Preference.OutputFile) Then
                            FinalOutput = If(Preference.OutputFile.EndsWith("\"), Preference.OutputFile, Preference.OutputFile & "\")
                            FinalOutput = FinalOutput & IO.Path.GetFileName(Input) & ".csv"
                        Else
                            FinalOutput = Preference.OutputFile
                        End If
                    Else
                        FinalOutput = Input & ".csv"
                    End If
                    ' Append decides whether an existing output file is added to or replaced; the
                    ' resource header and a blank line are written before the exported meshes.
                    Dim WriteObjStream As IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(FinalOutput, Preference.Append, System.Text.Encoding.UTF8)
                    WriteObjStream.WriteLine(My.Resources.FileHead)
                    WriteObjStream.WriteLine()
                    Dim Writer As New CsvWrite(Parser, Preference)
                    Dim WriterResult As Integer = Writer.Export(WriteObjStream)
                    WriteObjStream.Close()
                    ' The report lists the mesh count, the writer's result and the parser's
                    ' result, in that order.
                    Log.WriteLine(Language.Translate("ConsoleRuntime.ExportFinished"), Parser.Meshes.Count, WriterResult, ParserResult)
                Catch ex As Exception
                    ' Any failure while reading, checking warnings or writing is reported with
                    ' both parser status values, and then the process ends. That also drops the
                    ' remaining inputs and any route that was converting this file as a structure.
                    Log.WriteLine(Language.Translate("ConsoleRuntime.ErrorReport"), ex.GetType.FullName, ex.Message, Preference.ObjParserStatus, Preference.MtlParserStatus)
                    If Not Args.ContainsKey("noendhalt") Then ZDMUtilty.Utilty.ConsoleReadBoolean(Language.Translate("ConsoleRuntime.PressEnterToExit"), ConsoleKey.Enter, ConsoleKey.Enter, ConsoleKey.Enter)
                    Log.CloseLast()
                    End
                End Try
                ' DateDiff counts whole second boundaries, so short runs report 0 or 1.
                Log.WriteLine(Language.Translate("ConsoleRuntime.TotalTime"), DateDiff(DateInterval.Second, StartTime, Now))
                Log.CloseLast()
            Case ".csv"
                Dim StructureCount As Integer = 0
                Dim LowerResult As String = Result.ToLower
                ' A CSV is treated as a route only if, ignoring case, its text contains track,
                ' train, and file or folder; other CSV files get no log and are left untouched.
                If LowerResult.Contains("track") And LowerResult.Contains("train") And (LowerResult.Contains("file") Or LowerResult.Contains("folder")) Then
                    Log.OpenNext(If(Preference.EnableLog, Input & ".log", ""))
                    Dim RouteParser As New RouteRead()
                    RouteParser.Parse(Result, Preference)
                    '寻找Object文件夹
                    Dim ObjFolder As String = Nothing
                    ' An object switch skips the upward search and any prompts.
                    If Args.ContainsKey("object") Then
                        ObjFolder = Args.Item("object")
                    Else
                        ' The search starts two levels above the route file and climbs one level
                        ' at a time. It stops once the path holds at most one backslash, such as
                        ' C:\Data, so that level and the drive root are never checked. Without
                        ' noobjhalt, each object folder found must be confirmed, and a refusal
                        ' keeps the climb going.
                        Dim Iter As String = My.Computer.FileSystem.GetParentPath(Input)
                        Iter = My.Computer.FileSystem.GetParentPath(Iter)
                        Do Until InStr(Iter, "\") = InStrRev(Iter, "\")
                            If Not Iter.EndsWith("\") Then Iter = Iter & "\"
                            If IO.Directory.Exists(Iter & "object\") Then
                                If Args.ContainsKey("noobjhalt") Then
                                    ObjFolder = Iter & "object\"
                                    Exit Do
                                Else
                                    Log.WriteLine(Language.Translate("ConsoleRuntime.ObjectHalt"), IO.Path.GetExtension(IO.Path.GetFileName(Input)), Iter & "object\")
                                    If ZDMUtilty.Utilty.ConsoleReadBoolean("        [Y/N] ? ", ConsoleKey.Y, ConsoleKey.N, ConsoleKey.NoName) Then
                                        ObjFolder = Iter & "object\"
                                        Exit Do
                                    End If
                                    Iter = My.Computer.FileSystem.GetParentPath(Iter)
                                End If
                            Else
                                Iter = My.Computer.FileSystem.GetParentPath(Iter)
                            End If
                        Loop
                    End If
                    ' When nothing is found or confirmed, the user picks the folder; cancelling
                    ' closes the log and skips this route without writing it.
                    If ObjFolder = Nothing Then
                        Dim SelectFolder As New Windows.Forms.FolderBrowserDialog()
                        SelectFolder.SelectedPath = IO.Path.GetDirectoryName(Input)
                        SelectFolder.Description = String.Format(Language.Translate("Interface.SelectObjectFolder"), IO.Path.GetFileName(Input))
                        With SelectFolder
                            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                                ObjFolder = .SelectedPath
                            Else
                                Log.CloseLast()
                                Exit Sub
                            End If
                        End With
                    End If
                    ' The trailing backslash is needed because structure names are joined onto
                    ' this folder by plain string concatenation.
                    If Not ObjFolder.EndsWith("\") Then ObjFolder = ObjFolder & "\"
                    '检测并读取Object文件
                    For Each Item1 As KeyValuePair(Of String, String) In RouteParser.StructureReference
                        ' Only .obj references are converted. .csv references are passed over
                        ' without a message, names containing $ are only logged, and for any other
                        ' format a negative answer ends the program.
                        Select Case IO.Path.GetExtension(Item1.Value).ToLower
                            Case ".obj"
                                Log.WriteLine(Language.Translate("ConsoleRuntime.FoundStructure"), Item1.Key, IO.Path.GetFileName(Item1.Value))
                                ' The nested call opens and closes its own log and changes the
                                ' current folder to the structure's folder before this loop
                                ' continues.
                                ParseSingleFile(ObjFolder & Item1.Value, Args, Preference)
                                StructureCount += 1
                            Case ".csv"
                            Case Else
                                If Item1.Value.Contains("$") Then
                                    Log.WriteLine(Language.Translate("ConsoleRuntime.DynamicStructureReference"), Item1.Key, Item1.Value)
                                Else
                                    Log.WriteLine(Language.Translate("ConsoleRuntime.OtherStructureFormat"), IO.Path.GetExtension(Item1.Value))
                                    If Not ZDMUtilty.Utilty.ConsoleReadBoolean("        [Y/N] ? ", ConsoleKey.Y, ConsoleKey.N, ConsoleKey.NoName) Then End
                                End If
                        End Select
                    Next
                    '写入文件
                    Dim SaveName As String
                    ' This overwrites the route itself. Otherwise the name is the base name plus
                    ' the translated suffix, beside the route.
                    If Preference.EnableRouteChange Then
                        SaveName = Input
                    Else
                        SaveName = IO.Path.Combine(IO.Path.GetDirectoryName(Input), IO.Path.GetFileNameWithoutExtension(Input) & Language.Translate("FileType.ConvertedRoute"))
                    End If
                    ' The output always begins with the header resource, followed by the parser's
                    ' rewritten route text, replacing any file of that name.
                    My.Computer.FileSystem.WriteAllText(SaveName, My.Resources.FileHead & RouteParser.QuickReplace, False, System.Text.Encoding.UTF8)
                    ' StructureCount counts only the .obj references that were converted, not the
                    ' skipped or dynamic ones.
                    Log.WriteLine(Language.Translate("ConsoleRuntime.RouteFinished"), IO.Path.GetFileName(Input), StructureCount)
                    Log.CloseLast()
                End If
        End Select
    End Sub

End Module
