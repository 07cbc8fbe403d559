Namespace My.Resources

    ''' <summary>
    ''' The strings of My Project/Resources.resx.
    ''' </summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("CsvConvert.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        ''' <summary>
        ''' The comment line at the top of every converted file, ending with a line break.
        ''' </summary>
        Friend ReadOnly Property FileHead() As String
            Get
                Return ResourceManager.GetString("FileHead")
            End Get
        End Property
    End Module
End Namespace
