''' <summary>
''' Creates folders for the settings, Excel reports and downloads.
''' </summary>
Public Class CrearDirectorios

    ''' <summary>
    ''' Creates the folder and any missing parent; an existing folder is left as it is. Returns ""
    ''' when the folder exists afterwards, or the error text.
    ''' </summary>
    Public Function CrearDirectorio(ByVal rutaDirectorio As String) As String
        Try
            System.IO.Directory.CreateDirectory(rutaDirectorio)
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

End Class
