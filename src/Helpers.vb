Module Helpers

    ''' <summary>
    ''' The folder that holds Frog.exe, where connections.txt and templates.txt are read.
    ''' </summary>
    Public Function AppDir() As String
        Return AppDomain.CurrentDomain.BaseDirectory
    End Function

End Module
