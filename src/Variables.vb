Namespace Global

    ''' <summary>
    ''' Values the calling program sets for the whole library.
    ''' </summary>
    Public Module Variables

        ''' <summary>
        ''' The folder the logs go to, ending in the path separator. By default the application's
        ''' own folder.
        ''' </summary>
        Public ArchivosErrolog As String = AppDomain.CurrentDomain.BaseDirectory

    End Module
End Namespace
