' Prints a batch of generated .ps files, one per index, choosing a printer and a print method for
' each from the shared configuration table, and can also convert related files to PDF and print
' those. ImprimirArchivos drives the batch: for each index it resolves the printer through
' SeleccionarImpresora, ImprimirCluster or the caller's lists. It then passes the file to
' SeleccionarMetodoImpresion, which dispatches to one print routine, and afterwards runs the
' optional conversion pass. Every print routine appends a text record to archivosGeneradosEventos
' through CargarDatosParaEventos, and ImprimirArchivos writes those records out once the loop
' ends. The instance keeps state between calls: the cluster counter persists, and the event list
' is cleared only when a new batch starts.
Imports System.IO
Imports System.Windows.Forms
Imports AlbeNia.Libreria
Imports AlbeNia.PDF
Imports AlbeNia.QPDF
Imports System.Drawing.Printing
Public Class ImprimirArchivos
    Dim Eventos As New ProcesarEventos
    Dim Ejecutarproceso As New EjecutarProcesos
    Dim ValidarVersionNRA As New ValidarVersionNRA
    Dim LeerArchivo As New LeerArchivos
    ''' <summary>
    ''' Holds the last text returned by an external print call or by the INI writer; several
    ''' routines overwrite it.
    ''' </summary>
    Dim mensaje As String = ""
    ''' <summary>
    ''' Round-robin position in the printer list used by ImprimirCluster. It starts at -1 so the
    ''' first increment selects entry 0, and it is not reset between batches.
    ''' </summary>
    Dim ContadorCluster As Integer = -1
    ''' <summary>
    ''' Index currently being printed; ImprimirArchivos sets it before each dispatch so the print
    ''' routines can pass it on.
    ''' </summary>
    Dim indiceActual As String = ""
    Dim GenerarPDF As New ProcesarGeneracionPDF
    Dim MoverYEliminarArchivos As New MoverYEliminarArchivos
    Dim DdatosAgruparEstadisticas As ArrayList
    ''' <summary>
    ''' Event records for the current batch, one per print attempt, in the form built by
    ''' CargarDatosParaEventos.
    ''' </summary>
    Dim archivosGeneradosEventos As New ArrayList
    Dim archivosGeneradosEventosE As New ArrayList
    ''' <summary>
    ''' Both totals are set to the number of indices in the batch and are only passed through to
    ''' CargarDatosParaEventos.
    ''' </summary>
    Dim DtotalInicios As Integer
    Dim DtotalIndices As Integer
    ''' <summary>
    ''' Result of the last Ghostscript DLL conversion in ImprimirConDLLGS.
    ''' </summary>
    Dim pdfGenerado As Boolean = False
    '
    'Retorna el nombre e la impresora que se va a utilizar
    '
    Public Function SeleccionarImpresora(impresoraWindows As String, impresionPorUsuario As String, usuarioImpresion As String)
        ' A non-empty impresoraWindows wins outright. Otherwise impresionPorUsuario is read as
        ' lines of the form usuario=impresora, and the first line whose key matches the user
        ' (ignoring case, with "|" stripped from the user) gives the printer. For example, the
        ' line "ana = HP01" and the user "ANA|" give "HP01". If nothing matches, the result is an
        ' empty string.
        Dim datos As String
        Dim impresoraSeleccionada As String = ""
        Dim Datos1() As String
        Dim Comparar As String
        Try


        If impresoraWindows <> "" Then
            impresoraSeleccionada = impresoraWindows
        Else

            Datos = impresionPorUsuario
            Datos1 = Split(Datos, vbCrLf)
            For i = 0 To (Datos1.Length - 1)
                Comparar = Split(Datos1(i), "=")(0).Trim
                If Comparar.ToUpper = usuarioImpresion.ToUpper.Replace("|", "") Then
                    ' Takes everything after the first "=", so a printer name that itself contains
                    ' "=" is kept whole.
                    impresoraSeleccionada = Datos1(i).ToString.Substring(Datos1(i).IndexOf("=") + 1, Datos1(i).Length - (Datos1(i).IndexOf("=") + 1))
                    impresoraSeleccionada = impresoraSeleccionada.Trim
                    Exit For
                End If
            Next
        End If
        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")

        End Try
        'aqui identifica si la impresora de kardex esta habilitado y si tiene mas de un usuario

        If File.Exists(RutaPrincipal.RutaConfigORutaImpresoraUsuarioTS) And RutaPrincipal.DatosConfiguracion(310) = True And File.Exists(RutaPrincipal.RutaConfigORutaImpresoraUsuarioTS) Then
            ' Whenever configuration 310 is true, the per-user result above is discarded and
            ' replaced by the printer of the logged-in user, whether or not that file exists.
            impresoraSeleccionada = BuscarImpresoraUsuarioLoggeado()
        ElseIf RutaPrincipal.DatosConfiguracion(310) = True Then
            impresoraSeleccionada = BuscarImpresoraUsuarioLoggeado()
        End If
        Return impresoraSeleccionada
    End Function
    ''' <summary>
    ''' Each list indexed by i (users, grouping data, printers) must be either empty or at least as
    ''' long as indicesParaNombreArchivo. A shorter non-empty list throws, which ends the whole
    ''' batch inside the Try and skips writing the events.
    ''' </summary>
    Public Sub ImprimirArchivos(datosUsuariosImpresion As ArrayList, indicesParaNombreArchivo As ArrayList, datosImpresora As ArrayList, nombreArchivo As String, datosAgruparEstadisticas As ArrayList)
        Try
            Dim UsuarioImpresion As String = ""
            Dim SeleccionImpresora As String = ""
            Dim RutaOriginalArchivoImprimir As String = ""
            Dim agruparIndiceEstadisticas As String
            ' The grouping list is stored in a field and the event list is emptied, so records
            ' from an earlier batch are never written again.
            DdatosAgruparEstadisticas = datosAgruparEstadisticas
            archivosGeneradosEventos.Clear()
            archivosGeneradosEventosE.Clear()
            DtotalInicios = indicesParaNombreArchivo.Count
            DtotalIndices = indicesParaNombreArchivo.Count
            indiceActual = ""


            ' Derives the user from the file name. With configuration 78 the user is the text
            ' before "__". Otherwise it is the text before the first "_", so "JPEREZ_0001.ps"
            ' gives "JPEREZ". An empty file name leaves the user blank.
            If RutaPrincipal.DatosConfiguracion(78) = True Then
                'aplica para archivos que llevan hora minutos y segundos
                UsuarioImpresion = Split(Path.GetFileName(nombreArchivo), "__")(0)
            Else
                If nombreArchivo <> "" Then UsuarioImpresion = Split(Path.GetFileName(nombreArchivo), "_")(0).Trim
            End If
            'determina la impresora seleccionada
            SeleccionImpresora = SeleccionarImpresora(RutaPrincipal.DatosConfiguracion(37), RutaPrincipal.DatosConfiguracion(38), UsuarioImpresion)
            ' The printer found from the file name is only a default. Each later step in the loop
            ' may override it, and the last applicable one wins: per-user list, explicit printer
            ' list, then cluster rotation.
            Dim archivosGenerados As String
            For i = 0 To indicesParaNombreArchivo.Count - 1
                indiceActual = indicesParaNombreArchivo(i)
                If datosUsuariosImpresion.Count >= 1 Then
                    SeleccionImpresora = SeleccionarImpresora(RutaPrincipal.DatosConfiguracion(37), RutaPrincipal.DatosConfiguracion(38), datosUsuariosImpresion(i))
                End If
                agruparIndiceEstadisticas = ""
                If DdatosAgruparEstadisticas.Count >= 1 Then
                    agruparIndiceEstadisticas = DdatosAgruparEstadisticas(i)

                End If
                If datosImpresora.Count >= 1 Then
                    ' An entry in the explicit printer list may carry extra fields after "|"; only
                    ' the first field is the printer.
                    SeleccionImpresora = datosImpresora(i).ToString.Split("|")(0)
                End If
                'determina si la impresion es por ejecucion o por turno
                If RutaPrincipal.DatosConfiguracion(39) Then
                    ' With configuration 39, rotation replaces any printer chosen above, even an
                    ' empty result.
                    SeleccionImpresora = ImprimirCluster()
                End If
                ' The file to print is index + ".ps" in the folder at configuration 31; the method
                ' name comes from configuration 126 and the PDF executable from configuration 42.
                RutaOriginalArchivoImprimir = Path.Combine(RutaPrincipal.DatosConfiguracion(31), indicesParaNombreArchivo(i)) + ".ps"
                'Selecciona el metodo de impresion
                SeleccionarMetodoImpresion(SeleccionImpresora, RutaOriginalArchivoImprimir, RutaPrincipal.DatosConfiguracion(126), RutaPrincipal.DatosConfiguracion(42), agruparIndiceEstadisticas)
                ' Runs after each print, so conversion of the files that belong to this index
                ' happens only once its .ps has been dispatched.
                ConvertirArchivoConVeryPDF(SeleccionImpresora, indicesParaNombreArchivo(i))
            Next
            archivosGenerados = ""
            For i = 0 To archivosGeneradosEventos.Count - 1
                ' Joining a single record returns that record as it is, so each attempt is written
                ' as a separate print event.
                archivosGenerados = String.Join("|", archivosGeneradosEventos(i))
                Eventos.EscribirEventos(RutaPrincipal.EventoImprimir, archivosGenerados)
            Next

        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub
    ''' <summary>
    ''' "Raw Printer" matches no case in SeleccionarMetodoImpresion, so it falls to Case Else and
    ''' raw printing. The file name also serves as the grouping value.
    ''' </summary>
    Public Sub ImprimirArchivosImpresoraFija(impresora As String, nombreArchivo As String)
        SeleccionarMetodoImpresion(impresora, nombreArchivo, "Raw Printer", "", nombreArchivo)
    End Sub
    ''' <summary>
    ''' Does nothing unless configuration 307 is set. Files in the result folder (configuration 30)
    ''' whose path contains the index without "_" and "imp" are converted and printed; for
    ''' "0001_imp" that text is "0001". Errors in the whole pass, or in any single file, are
    ''' swallowed, so a failed conversion leaves no event.
    ''' </summary>
    Private Sub ConvertirArchivoConVeryPDF(impresora As String, nombreArchivo As String)
        If RutaPrincipal.DatosConfiguracion(307) Then
            Try
                Dim rutaConvertidor As String = RutaPrincipal.DatosConfiguracion(48)
                Dim archivos As ArrayList = New ArrayList
                Dim nuevoArchivos As ArrayList = New ArrayList
                Dim archivosCarpetaResultado() As String =
               Directory.GetFiles(RutaPrincipal.DatosConfiguracion(30))
                For Each archivo In archivosCarpetaResultado
                    ' The first pass moves matching files whose path contains "PDF" in any case to
                    ' the configuration 31 folder, so later passes work on the non-PDF files left
                    ' behind.
                    If archivo.ToUpper.Contains("PDF") Then
                        Dim nombrePDF As String = nombreArchivo.Replace("_", "").Replace("imp", "")
                        If archivo.Contains(nombrePDF) Then
                            Dim rutaFinal As String = RutaPrincipal.DatosConfiguracion(31) & "\" & System.IO.Path.GetFileName(archivo)
                            MoverYEliminarArchivos.MoverArchivo(archivo, rutaFinal)
                            archivos.Add(rutaFinal)
                        End If
                    End If
                Next
                ' The folder is listed again after the moves. Any remaining matching path without
                ' "txt" (case-sensitive) is queued for conversion.
                archivosCarpetaResultado = Directory.GetFiles(RutaPrincipal.DatosConfiguracion(30))
                For Each archivo In archivosCarpetaResultado
                    If archivo.Contains("txt") = False Then
                        Dim nombrePDF As String = nombreArchivo.Replace("_", "").Replace("imp", "")
                        If archivo.Contains(nombrePDF) Then
                            archivos.Add(archivo)
                        End If
                    End If
                Next
                'aqui lee los achivos de rutas 
                For Each archivo In archivosCarpetaResultado
                    ' A matching "Rutas" file lists further file names, one per line, and only
                    ' lines with a "." count. PDFs are copied to the configuration 31 folder with
                    ' an "index_" prefix, overwriting any existing copy; other names are queued
                    ' from the result folder without an existence check. The list file is deleted
                    ' after reading.
                    If archivo.Contains("Rutas") Then
                        Dim nombrePDF As String = nombreArchivo.Replace("_", "").Replace("imp", "")
                        If archivo.Contains(nombrePDF) Then
                            Dim archivosRutas As ArrayList = LeerArchivo.LeerArchivo(archivo, "")
                            For j = 0 To archivosRutas.Count - 1
                                If archivosRutas(j).ToString.Contains(".") Then
                                    If archivosRutas(j).ToString.Contains("PDF") OrElse archivosRutas(j).ToString.Contains("pdf") Then
                                        If File.Exists(RutaPrincipal.DatosConfiguracion(30) & "\" & archivosRutas(j)) = True Then
                                            File.Copy(RutaPrincipal.DatosConfiguracion(30) & "\" & archivosRutas(j), RutaPrincipal.DatosConfiguracion(31) & "\" & nombrePDF & "_" & archivosRutas(j), True)
                                            archivos.Add(RutaPrincipal.DatosConfiguracion(31) & "\" & nombrePDF & "_" & archivosRutas(j))
                                        End If
                                    Else
                                        archivos.Add(RutaPrincipal.DatosConfiguracion(30) & "\" & archivosRutas(j))
                                    End If
                                End If
                            Next
                            File.Delete(archivo)
                        End If
                    End If
                Next

                For Each archivo In archivos
                    Try
                        If Not archivo.Contains("txt") Then
                            ' The target is the configuration 31 folder plus the file name with
                            ' its extension swapped for ".pdf". A moved file.pdf therefore maps to
                            ' its own path and is printed as is.
                            Dim nuevoArchivo As String = RutaPrincipal.DatosConfiguracion(31) & "\" & System.IO.Path.GetFileName(archivo).Replace(System.IO.Path.GetExtension(archivo), ".pdf")
                            Dim Parametros As String = ""
                            If archivo.Contains("PDF") Or archivo.Contains("pdf") Then
                                ImprimirConPDFQPL(impresora, nuevoArchivo, "", "")
                            Else
                                ' Spreadsheets get the extra converter switches "-f 8 -E 3 -p 0";
                                ' every other type passes only input and output.
                                If archivo.ToString.Contains("xls") Then
                                    Parametros = "-f 8 -E 3 -p 0 -i """ & archivo & """ -o """ & nuevoArchivo & """"
                                Else
                                    Parametros = " -i """ & archivo & """ -o """ & nuevoArchivo & """"

                                End If

                                Ejecutarproceso.EjecutarProceso(rutaConvertidor, Parametros, True)
                                nuevoArchivos.Add(nuevoArchivo)
                                ' The source is deleted after conversion and before printing, so a
                                ' failed print cannot be retried from the original.
                                File.Delete(archivo)
                                ImprimirConPDFQPL(impresora, nuevoArchivo, "", "")
                            End If
                        End If
                    Catch ex As Exception

                    End Try

                Next
            Catch ex As Exception

            End Try

        End If

    End Sub
    Private Function ImprimirCluster()
        Dim SeleccionarImpresora As String = ""
        Dim Datos1() As String
        If RutaPrincipal.DatosConfiguracion(122) = "Por Ejecucion" Then
            ContadorCluster += 1
            Datos1 = Split(RutaPrincipal.DatosConfiguracion(38), vbCrLf)
            ' Lines are used whole, not split at "=", unlike SeleccionarImpresora.
            SeleccionarImpresora = Datos1(ContadorCluster)
            If ContadorCluster = (Datos1.Length - 1) Then
                ContadorCluster = -1
            End If
        Else

        End If
        Return SeleccionarImpresora
    End Function
    ''' <summary>
    ''' With configuration 274, an empty printer name is replaced by the system default printer,
    ''' which is the one a new PrinterSettings names. The method string then selects exactly one
    ''' routine, and unknown strings print raw.
    ''' </summary>
    Private Sub SeleccionarMetodoImpresion(impresora As String, archivoImprimir As String, metodoImpresion As String, ejecutablePDF As String, indiceAgruparEstadisticas As String)
        Dim GetPrinter As New PrintDialog
        GetPrinter.PrinterSettings = New PrinterSettings
        Try
            If RutaPrincipal.DatosConfiguracion(274) AndAlso impresora = "" Then
                impresora = GetPrinter.PrinterSettings.PrinterName
            End If
        Catch ex As Exception

        End Try

        Select Case metodoImpresion
            Case "Print File"
                ImprimiPrintFile(impresora, archivoImprimir, indiceAgruparEstadisticas)
            Case "LPR"
                ImprimirLPR(impresora, archivoImprimir, indiceAgruparEstadisticas)
            Case "Raw Printer Helper"
                ImprimirRawPrinter(impresora, archivoImprimir, indiceAgruparEstadisticas)
            Case "Imprimir Desde PDF"
                ImprimirConPDF(impresora, archivoImprimir, ejecutablePDF, indiceAgruparEstadisticas)
            Case "Imprimir Desde QPDF"
                ImprimirConPDFQPL(impresora, archivoImprimir, ejecutablePDF, indiceAgruparEstadisticas)
            Case "Imprimir Desde DLL GS"
                ImprimirConDLLGS(impresora, archivoImprimir, ejecutablePDF, indiceAgruparEstadisticas)
            Case "Termica"
                ImprimirRawPrinterTermina(impresora, archivoImprimir, indiceAgruparEstadisticas)
            Case Else
                ImprimirRawPrinter(impresora, archivoImprimir, indiceAgruparEstadisticas)
        End Select
        GetPrinter.Dispose()
    End Sub


    ''' <summary>
    ''' PrintFile is driven through an INI written to a fixed path. The printer is set in both the
    ''' default section and section 3425, and the print dialog is turned off. Because every call
    ''' rewrites the same INI, two calls must not run at once.
    ''' </summary>
    Private Sub ImprimiPrintFile(impresora As String, archivoImprimir As String, indiceAgruparEstadisticas As String)
        Dim accessControlList As New ArrayList
        Try
            accessControlList.Add("[Install]" & vbCrLf &
                                "Directory=" & archivoImprimir & vbCrLf &
                                "Group = PrintFile" & vbCrLf &
                                "[General]" & vbCrLf &
                                "Version=2.1.6" & vbCrLf &
                                "[Settings List]" & vbCrLf &
                                "Default settings=1" & vbCrLf &
                                "3425=1" & vbCrLf &
                                "[Default settings]" & vbCrLf &
                                "PrinterName=" & impresora & vbCrLf &
                                "PSEOFChar = 0" & vbCrLf &
                                "UseRange = 0" & vbCrLf &
                                "WarnNonPS = 0" & vbCrLf &
                                "PlaceEPS = 0" & vbCrLf &
                                "DlgPos=127 0 302 145" & vbCrLf &
                                "ShowPrintDlg = 0" & vbCrLf &
                                "[3425]" & vbCrLf &
                                "PrinterName=" & impresora & vbCrLf &
                                "PSEOFChar = 0" & vbCrLf &
                                "UseRange = 0" & vbCrLf &
                                "WarnNonPS = 0" & vbCrLf &
                                "PlaceEPS = 0" & vbCrLf &
                                "DlgPos=127 0 302 145" & vbCrLf &
                                "ShowPrintDlg = 0")
            mensaje = EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacion(RutaPrincipal.RutaPrintFileINI, accessControlList).ToString()
            ' "/q" and "/i:" point the executable at the INI just written; the file path is quoted
            ' in case it contains spaces.
            Ejecutarproceso.EjecutarProceso(RutaPrincipal.RutaPrinFileEXE, " /q /i:" & RutaPrincipal.RutaPrintFileINI & " """ & archivoImprimir & """", False)
            CargarDatosParaEventos("Imprimir", indiceActual, archivoImprimir, impresora, "PrintFile", "", "", indiceAgruparEstadisticas, DtotalInicios, DtotalIndices)
        Catch ex As Exception
            CargarDatosParaEventos("Imprimir", indiceActual, archivoImprimir, impresora, "PrintFile", ex.Message, ex.StackTrace, indiceAgruparEstadisticas, DtotalInicios, DtotalIndices)
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try

    End Sub
    ''' <summary>
    ''' Sends the file bytes unchanged, using the file name as the spooler document name.
    ''' </summary>
    Public Sub ImprimirRawPrinter(impresora As String, archivoImprimir As String, indiceAgruparEstadisticas As String)
        Try
            RawPrinter.SendFileToPrinter(impresora, archivoImprimir, Path.GetFileName(archivoImprimir))
            CargarDatosParaEventos("Imprimir", indiceActual, archivoImprimir, impresora, "RAWPrinter", "", "", indiceAgruparEstadisticas, DtotalInicios, DtotalIndices)
        Catch ex As Exception
            CargarDatosParaEventos("Imprimir", indiceActual, archivoImprimir, impresora, "RAWPrinter", ex.Message, ex.StackTrace, indiceAgruparEstadisticas, DtotalInicios, DtotalIndices)
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Text is stripped of the markers held in configurations 15 and 16, and of configuration 17
    ''' followed by the index. For "0001_imp.ps" it removes "&lt;config17&gt; 0001". The rest is
    ''' trimmed and sent as a raw string.
    ''' </summary>
    Public Sub ImprimirRawPrinterTermina(impresora As String, archivoImprimir As String, indiceAgruparEstadisticas As String)
        Try
            Dim contenidoArchivo = LeerArchivo.LeerArchivoString(archivoImprimir)
            contenidoArchivo = contenidoArchivo.Replace(RutaPrincipal.DatosConfiguracion(15), "")
            contenidoArchivo = contenidoArchivo.Replace(RutaPrincipal.DatosConfiguracion(16), "")
            contenidoArchivo = contenidoArchivo.Replace(RutaPrincipal.DatosConfiguracion(17) & " " & System.IO.Path.GetFileName(archivoImprimir).Replace("_imp.ps", ""), "")
            contenidoArchivo = contenidoArchivo.Trim
            RawPrinter.SendStringToPrinter(impresora, contenidoArchivo)
            CargarDatosParaEventos("Imprimir Termica", indiceActual, archivoImprimir, impresora, "RAWPrinter", "", "", indiceAgruparEstadisticas, DtotalInicios, DtotalIndices)

        Catch ex As Exception
            CargarDatosParaEventos("Imprimir Termica", indiceActual, archivoImprimir, impresora, "RAWPrinter", ex.Message, ex.StackTrace, indiceAgruparEstadisticas, DtotalInicios, DtotalIndices)
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub
    Private Sub ImprimirLPR(impresora As String, archivoImprimir As String, indiceAgruparEstadisticas As String)
        Try
            ' The printer value is used as the LPR server, and the queue is always "Generica".
            Ejecutarproceso.EjecutarProceso("lpr", " -S """ & impresora & """ -P " & """Generica""" & " """ & archivoImprimir & """", False)
            CargarDatosParaEventos("Imprimir", indiceActual, archivoImprimir, impresora, "LPR", "", "", indiceAgruparEstadisticas, DtotalInicios, DtotalIndices)
        Catch ex As Exception
            CargarDatosParaEventos("Imprimir", indiceActual, archivoImprimir, impresora, "LPR", ex.Message, ex.StackTrace, indiceAgruparEstadisticas, DtotalInicios, DtotalIndices)
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub
    Private Sub ImprimirConPDF(impresora As String, archivoImprimir As String, ejecutablePDF As String, indiceAgruparEstadisticas As String)
        Try
            Dim Parametros As String
            ' Configuration 285 is a format template in which {0} receives the printer and {1} the
            ' file.
            Parametros = String.Format(RutaPrincipal.DatosConfiguracion(285), impresora, archivoImprimir)
            mensaje = Ejecutarproceso.EjecutarProcesoConShell(ejecutablePDF, Parametros, False)
            Threading.Thread.Sleep(3000)
            If mensaje.Contains("Error") Then
                CargarDatosParaEventos("Imprimir", indiceActual, archivoImprimir, impresora, "DesdePDF", "", "", indiceAgruparEstadisticas, DtotalInicios, DtotalIndices)
            Else
                CargarDatosParaEventos("Imprimir", indiceActual, archivoImprimir, impresora, "DesdePDF", mensaje, "", indiceAgruparEstadisticas, DtotalInicios, DtotalIndices)
            End If

        Catch ex As Exception
            CargarDatosParaEventos("Imprimir", indiceActual, archivoImprimir, impresora, "DesdePDF", ex.Message, ex.StackTrace, indiceAgruparEstadisticas, DtotalInicios, DtotalIndices)
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Only the file name, cycle, message, printer and trace go into the record; the other
    ''' parameters are accepted but not stored. A clean print of "0001.ps" with cycle "G1" on "HP01"
    ''' gives "0001.ps&amp;G1&amp; &amp; / HP01".
    ''' </summary>
    Private Sub CargarDatosParaEventos(TipoEvento As String, indiceActual As String, archivoImprimir As String, impresora As String, ejecutablePDF As String, mensajeError As String, trazaError As String, ciclo As String, totalInicios As Integer, totalIndices As Integer)
        mensajeError += " / " & impresora
        archivosGeneradosEventos.Add(Path.GetFileName(archivoImprimir) & "&" & ciclo & "& &" & mensajeError & trazaError)
    End Sub

    ''' <summary>
    ''' Delegates to the QPDF library with the same template as ImprimirConPDF. An empty returned
    ''' message is treated as success; anything else is stored as the error text.
    ''' </summary>
    Public Sub ImprimirConPDFQPL(impresora As String, archivoImprimir As String, ejecutablePDF As String, indiceAgruparEstadisticas As String)
        Try

            mensaje = QPDF.ImprimirConQPDF.ImprimirConPDFQPL(impresora, archivoImprimir, ejecutablePDF, indiceAgruparEstadisticas, RutaPrincipal.DatosConfiguracion(285))

            If mensaje = "" Then
                CargarDatosParaEventos("Imprimir", indiceActual, archivoImprimir, impresora, "QPDF", "", "", indiceAgruparEstadisticas, DtotalInicios, DtotalIndices)
            Else
                CargarDatosParaEventos("Imprimir", indiceActual, archivoImprimir, impresora, "QPDF", mensaje, "", indiceAgruparEstadisticas, DtotalInicios, DtotalIndices)
            End If
        Catch ex As Exception
            CargarDatosParaEventos("Imprimir", indiceActual, archivoImprimir, impresora, "QPDF", ex.Message, ex.StackTrace, indiceAgruparEstadisticas, DtotalInicios, DtotalIndices)
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Uses the first line of the logged-in user's printer file. A blank line, a missing or empty
    ''' file, or any read error falls back to the system default printer.
    ''' </summary>
    Public Function BuscarImpresoraUsuarioLoggeado()
        Dim impresoraLeida As String = ""
        Try
            Dim datosImpresora As ArrayList = LeerArchivo.LeerArchivo(RutaPrincipal.RutaConfigORutaImpresoraUsuarioTS, "")
            impresoraLeida = datosImpresora(0)
            If impresoraLeida.ToString.Trim = "" Then
                Dim GetPrinter As New PrintDialog
                GetPrinter.PrinterSettings = New PrinterSettings
                impresoraLeida = GetPrinter.PrinterSettings.PrinterName

            End If
        Catch ex As Exception
            Dim GetPrinter As New PrintDialog
            GetPrinter.PrinterSettings = New PrinterSettings
            impresoraLeida = GetPrinter.PrinterSettings.PrinterName
        End Try
        Return impresoraLeida
    End Function

    Public Sub ImprimirConDLLGS(impresora As String, archivoImprimir As String, ejecutablePDF As String, indiceAgruparEstadisticas As String)
        Try

            Dim listaParametros As New ArrayList
            Dim Parametros As String
            Dim ParametrosTrim() As String

            ' The formatted template must yield at least nine comma-separated values, trimmed,
            ' which become the nine arguments of ConvertFile. Fewer values throw, and the record
            ' then carries the error.
            Parametros = String.Format(RutaPrincipal.DatosConfiguracion(285), impresora, archivoImprimir)
            ParametrosTrim = Split(Parametros, ",")
            For i = 0 To ParametrosTrim.Length - 1
                ParametrosTrim(i) = ParametrosTrim(i).Trim
            Next

            ' The 64-bit Ghostscript wrapper is used only when the executable path contains
            ' "gswindll64"; every other value uses the 32-bit one.
            If ejecutablePDF.Contains("gswindll64") = True Then
                pdfGenerado = GSapi64.ConvertFile(ParametrosTrim(0), ParametrosTrim(1), ParametrosTrim(2), ParametrosTrim(3), ParametrosTrim(4), ParametrosTrim(5), ParametrosTrim(6), ParametrosTrim(7), ParametrosTrim(8), "", "")
                listaParametros.Add(GSapi64.iGsapiReturnCode.ToString & GSapi64.sGSOutput)
            Else
                pdfGenerado = GSapi32.ConvertFile(ParametrosTrim(0), ParametrosTrim(1), ParametrosTrim(2), ParametrosTrim(3), ParametrosTrim(4), ParametrosTrim(5), ParametrosTrim(6), ParametrosTrim(7), ParametrosTrim(8), "", "")
                listaParametros.Add(GSapi32.iGsapiReturnCode.ToString & GSapi32.sGSOutput)
            End If

            CargarDatosParaEventos("Imprimir", indiceActual, archivoImprimir, impresora, "QPDF", "", "", indiceAgruparEstadisticas, DtotalInicios, DtotalIndices)
        Catch ex As Exception
            CargarDatosParaEventos("Imprimir", indiceActual, archivoImprimir, impresora, "QPDF", ex.Message, ex.StackTrace, indiceAgruparEstadisticas, DtotalInicios, DtotalIndices)
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub
End Class
