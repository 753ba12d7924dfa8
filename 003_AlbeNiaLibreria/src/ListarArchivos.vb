' Lists the files to process, recursively, from the input directory in DatosConfiguracion(30).
' Before returning the list, it renames leftover "Procesando" files back to their original names.
' ListarArchivosAProcesar chooses between unordered listing and oldest-first listing. It lists
' once, restores the stray files, then lists again so the result contains the restored names. Any
' exception in that path yields an empty list.
Imports System.IO

Public Class ListarArchivos
    Private LeerArchivo As New LeerArchivos
    Public Function ObtenerArchivosOrdenadosPorFecha(ByVal directorio As String) As List(Of String)

        Dim archivosOrdenados As New List(Of String)

        ' Leer el límite de archivos configurado
        Dim limiteArchivos As String = LeerArchivo.LeerArchivoString(RutaConfigOControlProcesamiento)

        If limiteArchivos <> "" Then
            ' Si hay un límite configurado, obtenemos los "n" archivos más antiguos
            Dim archivos = Directory.GetFiles(directorio, "*", SearchOption.AllDirectories).Select(Function(item) New With {.item = item, .file = New FileInfo(item)}).OrderBy(Function(c) c.file.CreationTime).Take(limiteArchivos)
            archivosOrdenados = archivos.Select(Function(c) c.item).ToList()
        Else
            ' Sin límite configurado, ordenamos todos los archivos
            Dim archivos = Directory.GetFiles(directorio, "*", SearchOption.AllDirectories).Select(Function(item) New With {.item = item, .file = New FileInfo(item)}).OrderBy(Function(c) c.file.CreationTime)
            archivosOrdenados = archivos.Select(Function(c) c.item).ToList()
        End If

        Return archivosOrdenados
    End Function
    Public Function ListarArchivosSinOrdenFechas(ByVal directorio As String) As List(Of String)
        Dim ArchivosInvertidos = Directory.GetFiles(directorio, "*", SearchOption.AllDirectories).ToList
        Return ArchivosInvertidos
    End Function


    Public Function ListarArchivosAProcesar() As List(Of String)
        Try
            Dim ResultadoFinal As List(Of String)

            ' CBool accepts "True", "False" or numeric text. Any other value throws and produces
            ' the empty list.
            If CBool(DatosConfiguracion(332)) = True Then
                ResultadoFinal = ListarArchivosSinOrdenFechas(DatosConfiguracion(30))
                ' The second listing is needed because the rename step changes paths. The first
                ' list may still hold "Procesando" names that no longer exist.
                RenombrarArchivoProcesado(ResultadoFinal)
                ResultadoFinal = ListarArchivosSinOrdenFechas(DatosConfiguracion(30))
            Else
                ResultadoFinal = ObtenerArchivosOrdenadosPorFecha(DatosConfiguracion(30))
                RenombrarArchivoProcesado(ResultadoFinal)
                ResultadoFinal = ObtenerArchivosOrdenadosPorFecha(DatosConfiguracion(30))
            End If
            Return ResultadoFinal
        Catch ex As Exception
            Return New List(Of String)
        End Try
    End Function

    ''' <summary>
    ''' A file whose path contains the Id of a running AlbeNiaAdaptadorSRV process is left alone. Any
    ''' other file whose path contains "Procesando" is moved back to the text before that word, e.g.
    ''' "x.txtProcesando42" becomes "x.txt".
    ''' </summary>
    Public Sub RenombrarArchivoProcesado(ByVal archivosOrdenados As List(Of String))
        Dim AdaptadorSRV As Process() = System.Diagnostics.Process.GetProcessesByName("AlbeNiaAdaptadorSRV")

        Dim IdAdaptadorSRV As New List(Of String)
        Dim ArchivoEnUso As Boolean = False
        For Each proceso In AdaptadorSRV
            If proceso.ProcessName.Contains("AlbeNiaAdaptadorSRV") Then
                IdAdaptadorSRV.Add(proceso.Id)
            End If
        Next

        For Each archivo As String In archivosOrdenados

            ' The test is a plain substring match of the process Id digits against the whole path.
            For cont As Integer = 0 To IdAdaptadorSRV.Count - 1
                If archivo.Contains(IdAdaptadorSRV(cont)) Then
                    ArchivoEnUso = True
                End If
            Next

            If ArchivoEnUso = False Then
                If archivo.Contains("Procesando") Then
                    Dim ArchivoOriginal As String = archivo.SafeSubstring(0, archivo.IndexOf("Procesando"))
                    MoverYEliminarArchivos.MoverArchivo(archivo, ArchivoOriginal)
                    MoverYEliminarArchivos.EliminarArchivo(archivo)
                End If
            End If
            ' The flag is reset for every file, so one file in use does not protect the files that
            ' follow it.
            ArchivoEnUso = False

        Next
    End Sub

End Class
