''' <summary>
''' Passes one line, the current date and time followed by the message, to
''' EscribirArchivosConsolidados for nombreArchivo.txt in the folder named in RutaLog.ini. That file
''' is read on every call, and if its folder does not exist, the configuration folder is used
''' instead.
''' </summary>
Public Class EscribirArchivosLogs
    Dim DatosInsertEventosLocales As New ArrayList
    Private RutasLogs As String = RutaPrincipal.RutaConfigOConfigMSAWS & "RutaLog.ini"

    Sub EscribirError(ByVal mensaje As String, ByVal nombreArchivo As String)
        Dim leer As New LeerArchivos

        Dim Rutas As String = leer.LeerArchivoString(RutasLogs)
        If Not IO.Directory.Exists(Rutas) Then
            Rutas = RutaPrincipal.RutaConfigOConfigMSAWS
        End If

        Dim periodos As String = IO.Path.Combine(Rutas, nombreArchivo & ".txt")

        Dim registro As New ArrayList
        registro.Add(Date.Now.ToString("yyyy-MM-dd") & " " & Date.Now.ToString("HH:mm:ss") & " " & mensaje)
        Dim datoEscribirPeriodo As ArrayList = registro

        EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacionA(periodos, datoEscribirPeriodo)

    End Sub


End Class
