' One test at a time: the test host under Mono has crashed with two test classes running side by side.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
''' <summary>
''' Runs CsvConvert.exe as a child process in a folder of its own. Keys, when given, are typed one
''' by one into a terminal (script), as the program reads them with Console.ReadKey.
''' </summary>
Public Class Program
    Public ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath, "csvconvert-" & Guid.NewGuid.ToString("N"))
    Public Shared ReadOnly Exe As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CsvConvert.exe")

    Public Sub New()
        IO.Directory.CreateDirectory(Folder)
    End Sub

    Public Function Path(ByVal Name As String) As String
        Return IO.Path.Combine(Folder, Name)
    End Function

    Public Sub Write(ByVal Name As String, ByVal ParamArray Lines() As String)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Path(Name)))
        IO.File.WriteAllText(Path(Name), String.Join(vbLf, Lines))
    End Sub

    Public Function Read(ByVal Name As String) As String
        Return IO.File.ReadAllText(Path(Name))
    End Function

    Public Function Run(ByVal Args As String, ByVal ParamArray Keys() As String) As String
        Return RunExe(Exe, Args, Keys)
    End Function

    Public Function RunExe(ByVal Program As String, ByVal Args As String, ByVal ParamArray Keys() As String) As String
        Dim Command As String = "mono """ & Program & """ " & Args
        Dim Info As New Diagnostics.ProcessStartInfo("script", "-qec '" & Command & "' /dev/null")
        If Keys.Length = 0 Then Info = New Diagnostics.ProcessStartInfo("mono", """" & Program & """ " & Args)
        Info.UseShellExecute = False
        Info.RedirectStandardInput = True
        Info.RedirectStandardOutput = True
        Info.WorkingDirectory = Folder
        Info.EnvironmentVariables.Item("MONO_IOMAP") = "all"
        Info.EnvironmentVariables.Item("LANG") = "C.UTF-8"
        Info.StandardOutputEncoding = Text.Encoding.UTF8
        Using Process As Diagnostics.Process = Diagnostics.Process.Start(Info)
            Dim Output = Process.StandardOutput.ReadToEndAsync
            Threading.Thread.Sleep(If(Keys.Length = 0, 0, 1500))
            For Each Key As String In Keys
                Process.StandardInput.Write(Key)
                Process.StandardInput.Flush()
                Threading.Thread.Sleep(200)
            Next
            Assert.True(Process.WaitForExit(60000), "CsvConvert did not end")
            Return Output.Result
        End Using
    End Function
End Class
