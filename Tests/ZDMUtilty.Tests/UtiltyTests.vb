''' <summary>
''' Checks two Utilty helpers. DictCopyRef must write into its ByRef target only when the key is
''' present and the value converts with the invariant culture. ConsoleReadNumber is fed lines from a
''' StringReader in place of Console.In, which is restored afterwards.
''' </summary>
Public Class UtiltyTests
    <Fact>
    Public Sub DictCopyRefConvertsOrLeavesTheTarget()
        Dim Args As New Dictionary(Of String, String) From {{"places", "3"}, {"offset", "-1.5"}, {"bad", "x"}}
        Dim Places As Integer = 4, Offset As Double = 0, Bad As Integer = 7, Missing As String = "kept"
        ZDMUtilty.Utilty.DictCopyRef(Args, "places", Places)
        ZDMUtilty.Utilty.DictCopyRef(Args, "offset", Offset)
        ZDMUtilty.Utilty.DictCopyRef(Args, "bad", Bad)
        ZDMUtilty.Utilty.DictCopyRef(Args, "missing", Missing)
        Assert.Equal(3, Places)
        Assert.Equal(-1.5, Offset)
        Assert.Equal(7, Bad)
        Assert.Equal("kept", Missing)
    End Sub

    <Fact>
    Public Sub ConsoleReadNumberKeepsOnEmptyLineAndAsksAgainOnText()
        Dim Saved As IO.TextReader = Console.In
        Try
            ' The first call rejects abc, asks again and takes 2.5. The second call reads the
            ' empty line and keeps 2.5.
            Console.SetIn(New IO.StringReader("abc" & vbLf & "2.5" & vbLf & vbLf))
            Dim Value As Double = 1
            ZDMUtilty.Utilty.ConsoleReadNumber("x", Value)
            Assert.Equal(2.5, Value)
            ZDMUtilty.Utilty.ConsoleReadNumber("x", Value)
            Assert.Equal(2.5, Value)
        Finally
            Console.SetIn(Saved)
        End Try
    End Sub
End Class
