''' <summary>
''' Moves a finished file into the Procesados subfolder of a configured folder, or into NoProcesados
''' when EventoErrorFinal is True. The flag starts False and no shown code sets it. A name clash is
''' avoided by adding a timestamp.
''' </summary>
Public Class OperacionesComunesEstructuraAlbeNiaLibreria
    Dim EventoErrorFinal As Boolean = False
    Public Sub MoverArchivosProcesados(archivo As String)
        Dim rutaDestino As String = IO.Path.Combine(RutaPrincipal.DatosConfiguracion(96), "Procesados")
        Dim rutaDestinoNoProcesado As String = IO.Path.Combine(RutaPrincipal.DatosConfiguracion(96), "NoProcesados")
        Dim nombreArchivo As String = IO.Path.GetFileNameWithoutExtension(archivo)
        Dim extension As String = IO.Path.GetExtension(archivo)
        Dim nuevoNombre As String = ""
        Dim fecha As String = System.DateTime.Now.ToString("yyyy-MM-dd") & System.DateTime.Now.ToString("HH:mm:ss") & System.DateTime.Now.Millisecond
        fecha = fecha.Replace(" ", "").Replace("-", "").Replace(":", "")
        Try
            If Not EventoErrorFinal Then nuevoNombre = IO.Path.Combine(rutaDestino, nombreArchivo & extension) Else nuevoNombre = IO.Path.Combine(rutaDestinoNoProcesado, nombreArchivo & extension)
            If System.IO.File.Exists(nuevoNombre) Then
                ' Replace acts on every occurrence of the extension in the full path, then the
                ' extension is appended again, so "Procesados\a.pdf" becomes
                ' "Procesados\a<stamp>.pdf".
                nuevoNombre = nuevoNombre.Replace(extension, fecha) & extension
            End If
            MoverYEliminarArchivos.MoverArchivo(archivo, nuevoNombre)
        Catch ex As Exception
            ' On failure the file is handed to MoverArchivo under its own path plus "NoProcesar_"
            ' and the process id, then EliminarArchivo is called on the original path.
            MoverYEliminarArchivos.MoverArchivo(archivo, archivo & "NoProcesar_" & BuscarUsuarioEjecucion.GetProcessid())
            MoverYEliminarArchivos.EliminarArchivo(archivo)
        End Try
    End Sub
End Class
