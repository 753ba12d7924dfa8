Partial Module RutaPrincipal
    ''' <summary>
    ''' Name, without ".txt", of the main error log that EscribirArchivosLogs.EscribirError writes
    ''' in the folder of RutaLog.ini.
    ''' </summary>
    Public NombrePriLogs As String = "LogPrincipal"
End Module
