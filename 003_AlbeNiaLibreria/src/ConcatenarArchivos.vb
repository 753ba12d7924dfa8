' Makes one PostScript output file per requested item by joining a control program, a prologue, an
' image form and that item's data text, and spreads the items over worker threads. The public
' ConcatenarArchivosHilos stores its inputs in fields, tags the data for PDF, copies the control
' programs and loads the shared texts before any thread starts, because the workers read those
' fields and copies. Each worker handles a contiguous range of indices and writes only its own
' slots of InfArchivoConcatenados. After all threads join, the input .txt files and control copies
' are deleted and a status string joined with "|" is returned.
Imports AlbeNia.BaseDatos
Imports System.IO
Imports System.Text.Json
Imports System.Threading

Public Class ConcatenarArchivos
    Private Eventos As New ProcesarEventos
    Private LeerArchivo As New LeerArchivos
    Private CantidadDatosPorHilo As Long = 0
    Private IndicesHilo As New ArrayList
    Private ProgramasControlHilo As New ArrayList
    Private archivosConcatenado As String
    ''' <summary>
    ''' Holds one status entry per item, filled by the workers at the item's index and joined with
    ''' "|" at the end.
    ''' </summary>
    Private InfArchivoConcatenados() As String
    Private DatosParaProcesamientoHilo As ArrayList 'Arraylist que contiene los datos para procesamiento de los archivos concatenados
    Private CambiarTextosEnProgramaControl As New ModificarTextosprogramaControl
    Private DatosLeidos As ArrayList
    Private DatosModificarControlHilo As ArrayList
    ''' <summary>
    ''' DefinirProgramaDeControl sets this to True when per-item control programs were given. In
    ''' that case ConcatenarArchivosDA rereads the control text from the thread's copy.
    ''' </summary>
    Private LeerControl As Boolean = False
    Private ControlG As String = ""
    Private PrologoG As String = ""
    Private archivoImagenes As String = ""
    ''' <summary>
    ''' Holds the control program path last chosen by a worker; only that program's copies are
    ''' deleted at the end.
    ''' </summary>
    Private HProgramaControl As String = ""

    '----------------------------------------------------------------------------
    'Descripción: Clase que concatena archivos en un solo archivo
    '----------------------------------------------------------------------------
    Public Function ConcatenarArchivosHilos(indicesParaNombreArchivo As ArrayList, programasControl As ArrayList, datosParaProcesamiento As ArrayList, archivoLeido As ArrayList, ByVal impresion As Boolean, datosModificarProgramaControl As ArrayList)
        ProgramasControlHilo = programasControl
        DatosLeidos = archivoLeido
        DatosParaProcesamientoHilo = datosParaProcesamiento
        DatosModificarControlHilo = datosModificarProgramaControl
        archivosConcatenado = ""
        LeerControl = False
        ControlG = ""
        PrologoG = ""
        archivoImagenes = ""
        ' Sized to the item count so each worker can store its status at the item's index without
        ' resizing.
        ReDim InfArchivoConcatenados(indicesParaNombreArchivo.Count - 1)
        Dim cantidadHilos As Double
        Dim indices As Integer

        IndicesHilo = indicesParaNombreArchivo

        ' The PDF tag is added before the threads start, since the workers copy the DatosLeidos
        ' text unchanged.
        DatosLeidos = AgregarTagPDF(archivoLeido, impresion)
        ' The copies must exist before the workers run, because a worker concatenates only when it
        ' finds its own numbered copy.
        HacerCopiarProgramasDeControl()
        GuardarEnMemoriaControl()
        cantidadHilos = RutaPrincipal.DatosConfiguracion(242)
        ' Items per thread, rounded toward zero; for example, 10 items and 3 threads give 3.
        CantidadDatosPorHilo = Fix(IndicesHilo.Count / cantidadHilos)

        Dim hilos As New List(Of Thread)
        Dim indicesDelHilo() As Integer

        For ncantidadHilos = 0 To cantidadHilos - 1
            Dim t = New Thread(AddressOf ConcatenarArchivosHilos)
            hilos.Add(t)
        Next

        indices = 0
        ' Each thread gets [start, exclusive end, thread number], and the last thread runs to the
        ' end of the list and takes the remainder. With 10 items and 3 threads the ranges are 0-2,
        ' 3-5 and 6-9. With 2 items and 4 threads the first three threads get empty ranges and the
        ' last gets both items.
        For nHilo = 0 To cantidadHilos - 1
            indices = indices + 1
            If nHilo = cantidadHilos - 1 Then
                ' ReDim makes a new array for each thread, so the next iteration does not
                ' overwrite the bounds of a thread already started.
                ReDim indicesDelHilo(2)
                indicesDelHilo(0) = nHilo * CantidadDatosPorHilo
                indicesDelHilo(1) = IndicesHilo.Count
                indicesDelHilo(2) = nHilo
            Else
                ReDim indicesDelHilo(2)
                indicesDelHilo(0) = nHilo * CantidadDatosPorHilo
                indicesDelHilo(1) = CantidadDatosPorHilo * indices
                indicesDelHilo(2) = nHilo
            End If

            hilos(nHilo).Start(indicesDelHilo)


        Next
        ' Waiting for every worker means all status slots are filled before the cleanup and the
        ' final join.
        For nHilo = 0 To cantidadHilos - 1
            hilos(nHilo).Join()
        Next
        For ArchivoNr = 0 To indicesParaNombreArchivo.Count - 1
            ' Deletes the .txt input of every item, whether or not its concatenation succeeded.
            Dim archivoNrImpresion As String = Path.Combine(RutaPrincipal.DatosConfiguracion(31), IndicesHilo(ArchivoNr)) & ".txt"
            MoverYEliminarArchivos.EliminarArchivo(archivoNrImpresion)
        Next
        ' Removes only the copies of the control program that a worker set last.
        EliminarCopiaProgramasControl(HProgramaControl)
        ' Each entry looks like "name.ps&data& & & &"; on failure the fourth field holds an error
        ' message.
        archivosConcatenado = String.Join("|", InfArchivoConcatenados)

        Return archivosConcatenado
    End Function

    ''' <summary>
    ''' Loads the shared texts once: the control program, the prologue and, when enabled,
    ''' Form_Imagen.ps. The control program is ControlX.ps next to the configured default, with X
    ''' taken from configuration, or else the default itself. On error the event is logged and the
    ''' fields not yet read stay empty, so those parts are written empty.
    ''' </summary>
    Private Sub GuardarEnMemoriaControl()
        Dim nombreProgramaControl As String

        Try
            ' For example, a default of "D:\ps\Base.ps" and a suffix of "A" give
            ' "D:\ps\ControlA.ps".
            nombreProgramaControl = Path.GetDirectoryName(RutaPrincipal.DatosConfiguracion(32)) & "\Control" & RutaPrincipal.DatosConfiguracion(93) & ".ps"
            If File.Exists(nombreProgramaControl) Then
                ControlG = LeerArchivo.LeerArchivoStringNoExclusivo(nombreProgramaControl)
            ElseIf RutaPrincipal.DatosConfiguracion(32) <> "" AndAlso
                               File.Exists(RutaPrincipal.DatosConfiguracion(32)) Then
                ControlG = LeerArchivo.LeerArchivoStringNoExclusivo(RutaPrincipal.DatosConfiguracion(32))
            End If

            If RutaPrincipal.DatosConfiguracion(91) <> "" AndAlso
                               File.Exists(RutaPrincipal.DatosConfiguracion(91)) Then
                PrologoG = LeerArchivo.LeerArchivoString(RutaPrincipal.DatosConfiguracion(91))
            End If

            If RutaPrincipal.DatosConfiguracion(22) AndAlso
                            File.Exists(Path.Combine(RutaPrincipal.DatosConfiguracion(35), "Form_Imagen.ps")) Then
                archivoImagenes = LeerArchivo.LeerArchivoString(Path.Combine(RutaPrincipal.DatosConfiguracion(35), "Form_Imagen.ps"))
            End If

        Catch ex As Exception
            Call Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", DatosEventos.SerieEmpresa, "",
                                                  ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try

    End Sub

    ''' <summary>
    ''' For each item's control program, makes one copy per thread, named as the program path plus
    ''' the copy number plus the GetProcessid value. CambiarTextosEnProgramaControl is applied to
    ''' each new copy. A failure on one item is logged and does not stop the others.
    ''' </summary>
    Private Sub HacerCopiarProgramasDeControl()
        Dim NumeroCopiasDeControl As Integer = RutaPrincipal.DatosConfiguracion(242)
        Dim programaDeControl As String = ""
        For Lineas = 0 To IndicesHilo.Count - 1
            programaDeControl = DefinirProgramaDeControl(Lineas)
            Try
                For k = 0 To NumeroCopiasDeControl - 1
                    Dim NombrePC As String = programaDeControl & k & BuscarUsuarioEjecucion.GetProcessid()
                    ' Skipping copies that already exist means items sharing a program get it
                    ' copied and modified only once per run.
                    If Not File.Exists(NombrePC) Then
                        File.Copy(programaDeControl, NombrePC, True)
                        CambiarTextosEnProgramaControl.CambiarTextosEnProgramaControl(NombrePC)
                    End If
                Next
            Catch ex As Exception
                Call Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", DatosEventos.SerieEmpresa, "",
                                                      ex.Message, ex.StackTrace, "", "", "", "", "", "")
            End Try
        Next
    End Sub


    Private Sub EliminarCopiaProgramasControl(programaDeControl As String)
        Dim NumeroCopiasDeControl As Integer = RutaPrincipal.DatosConfiguracion(242)
        Try
            For k = 0 To NumeroCopiasDeControl - 1
                MoverYEliminarArchivos.EliminarArchivo(programaDeControl + k.ToString() & BuscarUsuarioEjecucion.GetProcessid)
            Next
        Catch ex As Exception
            Call Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", DatosEventos.SerieEmpresa, "",
                                                  ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try


    End Sub

    ''' <summary>
    ''' Worker body: indices holds the first item, the exclusive end and the thread number. For each
    ''' item it removes any old .ps output, concatenates into it when this thread's copy of the
    ''' control program exists, and records a status entry.
    ''' </summary>
    Private Sub ConcatenarArchivosHilos(indices() As Integer)
        Dim numerador As String = ""
        Dim nombreArchivoImpresion As String = ""
        Dim nombreArchivoMigrar As String = ""
        Dim InfControl As String = ""
        Dim ProgramaControl As String = ""
        Dim imagenesForm As String = ""
        Dim datosNumeradorNombreArchivo As String = ""
        Dim datosAModificar As String = ""

        Dim indiceDesde As Long
        Dim indiceHaste As Long
        indiceDesde = indices(0)
        indiceHaste = indices(1)

        For Lineas = indiceDesde To indiceHaste - 1
            numerador = IndicesHilo(Lineas)
            nombreArchivoImpresion = Path.Combine(RutaPrincipal.DatosConfiguracion(31).ToString, IndicesHilo(Lineas)) & ".txt"
            nombreArchivoMigrar = Path.Combine(RutaPrincipal.DatosConfiguracion(31).ToString, IndicesHilo(Lineas)) & ".ps"
            imagenesForm = ""
            ' The modification text is read only when the list has entries; otherwise it stays
            ' empty.
            If Not (DatosModificarControlHilo.Count - 1 < 0) Then datosAModificar = DatosModificarControlHilo(Lineas)
            ProgramaControl = DefinirProgramaDeControl(Lineas)
            Dim arrayArchivos(3) As String
            Try
                ' The thread number selects the copy made for this thread, matching the copy
                ' number used by HacerCopiarProgramasDeControl.
                arrayArchivos(0) = ProgramaControl & indices(2) & BuscarUsuarioEjecucion.GetProcessid()
                arrayArchivos(1) = datosNumeradorNombreArchivo
                arrayArchivos(2) = nombreArchivoImpresion
                arrayArchivos(3) = Path.Combine(RutaPrincipal.DatosConfiguracion(35), "Form_Imagen.ps")
                ' Old output is removed first, so an item that is skipped or fails does not keep a
                ' .ps file from an earlier run.
                MoverYEliminarArchivos.EliminarArchivo(nombreArchivoMigrar)
                HProgramaControl = ProgramaControl
                If File.Exists(arrayArchivos(0)) Then
                    ConcatenarArchivosDA(nombreArchivoMigrar, arrayArchivos, DatosLeidos, Lineas, datosAModificar)
                    InfArchivoConcatenados(Lineas) = Path.GetFileName(nombreArchivoMigrar) + "&" & DatosParaProcesamientoHilo(Lineas) & "& & & &"
                Else
                    InfArchivoConcatenados(Lineas) = Path.GetFileName(nombreArchivoMigrar) + "&" & DatosParaProcesamientoHilo(Lineas) & "& & Archivo de Entrada o Archivo de Control no Existe. &"
                End If
            Catch ex As Exception
                ' On an exception the message and stack trace go into the entry's last two fields
                ' and the event is logged; the loop then continues with the next item.
                InfArchivoConcatenados(Lineas) = Path.GetFileName(nombreArchivoMigrar) + "&" & DatosParaProcesamientoHilo(Lineas) & "& &" & ex.Message & "&" & ex.StackTrace
                Call Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", DatosEventos.SerieEmpresa, "",
                                                      ex.Message, ex.StackTrace, "", "", "", "", "", "")
            End Try
        Next

    End Sub

    ''' <summary>
    ''' Writes resultFile as the control text, prologue, image form and this item's data, in that
    ''' order, then may write a backup copy. The return value is always empty; errors are only
    ''' logged.
    ''' </summary>
    Function ConcatenarArchivosDA(ByVal resultFile As String, ByVal sourceFiles() As String, ByVal datosLiedos As ArrayList, indiceActual As Integer, datosAModificar As String)
        Dim mensaje As String = ""
        Dim archivosConsolidados As New ArrayList
        Dim tituloYEstilos As String
        Try
            ' When per-item control programs are in use, the control text comes from this thread's
            ' copy instead of the text loaded at the start.
            If LeerControl Then
                ControlG = LeerArchivo.LeerArchivoStringNoExclusivo(sourceFiles(0))
            End If

            Try
                ' When there is modification text, the control text is used as a format string,
                ' with {0} replaced by that text and {1} by the output file name. PostScript
                ' braces can make String.Format throw; in that case the unformatted control text
                ' is used.
                If datosAModificar.Trim <> "" Then archivosConsolidados.Add(String.Format(ControlG, datosAModificar, Path.GetFileName(resultFile))) Else archivosConsolidados.Add(ControlG)
            Catch ex As Exception
                archivosConsolidados.Add(ControlG)
            End Try

            archivosConsolidados.Add(PrologoG)
            archivosConsolidados.Add(archivoImagenes)
            archivosConsolidados.Add(datosLiedos(indiceActual))
            EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacion(resultFile, archivosConsolidados)

            '------------------------------------------------------
            'Si Hay Directorio de Resguardos Converstacionales.. 
            '------------------------------------------------------

            tituloYEstilos = RutaPrincipal.DatosConfiguracion(315).ToString.Trim
            ' Data marked as print-only never gets a backup.
            If datosLiedos(indiceActual).ToString.Contains("@VALIM SOLO IMPRESION") Then tituloYEstilos = ""

            ' The backup is written only when the configured directory exists and the output name
            ' contains "_pdf.ps".
            If tituloYEstilos <> "" AndAlso Directory.Exists(RutaPrincipal.DatosConfiguracion(315).ToString.Trim) AndAlso Path.GetFileName(resultFile).Contains("_pdf.ps") Then
                Dim archivosConsolidadosResguardo As New ArrayList

                For Each dato In archivosConsolidados
                    archivosConsolidadosResguardo.Add(dato)
                Next
                ' The backup leaves out the control program but keeps the prologue, images and
                ' data. It is named with the user name, an underscore and the output file name.
                archivosConsolidadosResguardo(0) = ""

                EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacion(
                    RutaPrincipal.DatosConfiguracion(315) & "\" &
                     BuscarUsuarioEjecucion.GetProcessUserName() & "_" & Path.GetFileName(resultFile),
                     archivosConsolidadosResguardo)

            End If


        Catch ex As Exception
            Call Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", DatosEventos.SerieEmpresa, "",
                                                  ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try

        Return mensaje

    End Function

    ''' <summary>
    ''' Chooses the control program file for an item. With a per-item list, the entry's name is
    ''' stripped of underscores, trimmed and looked up in the configured control directory, so
    ''' "_FAC_01" becomes "FAC01"; if not found, the default path is used. Without a list it picks
    ''' the same file that GuardarEnMemoriaControl loads. It also sets LeerControl as a side effect.
    ''' </summary>
    Private Function DefinirProgramaDeControl(numeroLineas As Integer)
        Dim programaDeControl As String = ""
        If Not (ProgramasControlHilo.Count < 1) Then

            LeerControl = True
            Try
                If File.Exists(Path.Combine(RutaPrincipal.DatosConfiguracion(33), ProgramasControlHilo(numeroLineas).ToString.Replace("_", "").Trim)) Then
                    programaDeControl = Path.Combine(RutaPrincipal.DatosConfiguracion(33), ProgramasControlHilo(numeroLineas).ToString.Replace("_", "").Trim)
                Else
                    programaDeControl = RutaPrincipal.DatosConfiguracion(32)
                End If
            Catch ex As Exception
                ' If the item has no entry, for example when the list is shorter than the items,
                ' the first entry is used instead and the error is logged.
                If File.Exists(Path.Combine(RutaPrincipal.DatosConfiguracion(33), ProgramasControlHilo(0).ToString.Replace("_", "").Trim)) Then
                    programaDeControl = Path.Combine(RutaPrincipal.DatosConfiguracion(33), ProgramasControlHilo(0).ToString.Replace("_", "").Trim)
                Else
                    programaDeControl = RutaPrincipal.DatosConfiguracion(32)
                End If
                Call Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", DatosEventos.SerieEmpresa, "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
            End Try
        Else
            LeerControl = False
            Dim nombreProgramaControl As String = Path.GetDirectoryName(RutaPrincipal.DatosConfiguracion(32)) & "\Control" & RutaPrincipal.DatosConfiguracion(93) & ".ps"
            If File.Exists(nombreProgramaControl) Then
                programaDeControl = nombreProgramaControl
            Else
                programaDeControl = RutaPrincipal.DatosConfiguracion(32)
            End If
        End If

        Return programaDeControl

    End Function

    Private Function AgregarTagPDF(datosAprocesar As ArrayList, ByVal impresion As Boolean)
        If RutaPrincipal.DatosConfiguracion(7) = True AndAlso Not impresion Then
            Try
                For nLineas = 0 To datosAprocesar.Count - 1
                    Dim datos() As String = Split(datosAprocesar(nLineas), vbNewLine)
                    For k = 0 To datos.Count - 1
                        If datos(k).ToString.Trim = RutaPrincipal.DatosConfiguracion(15) Then
                            ' Replace changes every occurrence of the marker in the block, not
                            ' only the matched line. For example, "A\r\nHDR\r\nB" with the marker
                            ' "HDR" becomes "A\r\nHDR\r\n@DOPDF SI\r\nB". Exit For limits each
                            ' block to one replacement pass.
                            datosAprocesar(nLineas) = datosAprocesar(nLineas).ToString.Replace(RutaPrincipal.DatosConfiguracion(15), RutaPrincipal.DatosConfiguracion(15) & vbNewLine & "@DOPDF SI")
                            Exit For
                        End If
                    Next
                Next
            Catch ex As Exception
                Call Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", DatosEventos.SerieEmpresa, "",
                                                      ex.Message, ex.StackTrace, "", "", "", "", "", "")
            End Try
        End If
        Return datosAprocesar
    End Function

End Class
