' Rewrites a file from a list of lines by deleting it and writing it again. It can optionally
' close the main form, and it reports the outcome as a string.
Imports AlbeNia.Libreria


Public Class OperacionesComunesMensajes
    Dim EscribirArchivoConsolidado As New AlbeNia.Libreria.EscribirArchivosConsolidados
    Dim ofdFileDialog As New OpenFileDialog
    'Metodo para que inserte los datos al archivo MENSAJES como masivo
    Public Function InsertarMensajes(ByVal RutaConfigOMensajes As String, ByVal datosAInsertar As ArrayList, cerrarF As Boolean)
        ' Stays "0" on success; an exception from the delete, the write or the close replaces it
        ' with the exception message.
        Dim mensaje = "0"
        Try
            MoverYEliminarArchivos.EliminarArchivo(RutaConfigOMensajes)
            EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacion(RutaConfigOMensajes, datosAInsertar)
            If cerrarF = True Then
                fPrincipal.Close()
            End If
        Catch ex As Exception
            mensaje = ex.Message
        End Try

        Return (CStr(mensaje))

    End Function

End Class
