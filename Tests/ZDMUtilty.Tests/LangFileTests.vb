''' <summary>
''' The language file rules, on files written into the Lang folder beside the test assembly.
''' </summary>
Public Class LangFileTests
    ''' <summary>
    ''' This is the folder LangFile reads, so the files written here are the ones Load and
    ''' GetLanguages see.
    ''' </summary>
    Private ReadOnly Folder As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Lang")

    Private Sub WriteLanguages()
        IO.Directory.CreateDirectory(Folder)
        ' Title also appears under [Other], which Load skips. Warning.B comes before Warning.A to
        ' show that GetAllChild keeps file order.
        IO.File.WriteAllText(IO.Path.Combine(Folder, "en-us.txt"), "Name=English" & vbLf & "[Other]" & vbLf & "Title=Wrong" & vbLf & "[App]" & vbLf & "Title=Hello" & vbLf & "Warning.B=b" & vbLf & "Help=one\ntwo" & vbLf & "Warning.A=a")
        IO.File.WriteAllText(IO.Path.Combine(Folder, "zh-cn.txt"), "Name=简体中文" & vbLf & "[App]" & vbLf & "Title=你好")
    End Sub

    <Fact>
    Public Sub LoadsTheSectionFallsBackAndKeepsUnknownKeys()
        WriteLanguages()
        Dim Language As New ZDMUtilty.LangFile
        ' The culture is lower-cased to find zh-cn.txt, while fr-fr and the empty name have no
        ' file and fall back to en-us.
        Language.Load("App", "zh-CN")
        Assert.Equal("你好", Language.Translate("Title"))
        Language.Load("App", "fr-fr")
        Assert.Equal("Hello", Language.Translate("Title"))
        Language.Load("App", "")
        Assert.Equal("Hello", Language.Translate("Title"))
        Assert.Equal("one" & Environment.NewLine & "two", Language.Translate("Help"))
        Assert.Equal("Missing.Key", Language.Translate("Missing.Key"))
        Assert.Equal({"Warning.B", "Warning.A"}, Language.GetAllChild("Warning"))
        Dim Languages As Dictionary(Of String, String) = ZDMUtilty.LangFile.GetLanguages
        Assert.Equal({"en-us", "zh-cn"}, Languages.Keys.ToArray)
        Assert.Equal("简体中文", Languages.Item("zh-cn"))

        ' With the folder gone, even en-us is missing, so Load throws and GetLanguages returns an
        ' empty dictionary.
        IO.Directory.Delete(Folder, True)
        Assert.Throws(Of IO.FileNotFoundException)(Sub() Language.Load("App", "en-us"))
        Assert.Empty(ZDMUtilty.LangFile.GetLanguages)
    End Sub
End Class
