''' <summary>
''' Merges PDF files with iTextSharp and relocates the results, each public entry point gated by a
''' configuration flag. UnirPDFs merges the folder's PDFs in creation-time order through the UnirPDF
''' helper, deletes the other PDFs there and renames the merged file. UnirPDFLotes merges a named
''' list using this class's UnirArchivosPDFItextSharp, deletes those inputs and hands the result to
''' CopiarArchivosA for an optional copy elsewhere. Errors go to ProcesarEventos, except in
''' CopiarArchivosA, which writes them to the console.
''' </summary>
Public Class OperacionesPDF
    Private ReadOnly Eventos As New ProcesarEventos
    Private ReadOnly UnirPDF As New UnirPDF
    Private ReadOnly ExtraerHoja As New SepararHojasPDF
    Public Sub UnirPDFs(NombreArchivoPDF As String)
        If RutaPrincipal.DatosConfiguracion(227) Then
            Dim files() As String = IO.Directory.GetFiles(IO.Path.GetDirectoryName(NombreArchivoPDF), "*.pdf")
            Dim listFiles As New List(Of String)
            Dim listFiles1 As New List(Of String)

            ' Lists every file in the folder ordered by creation time; the loop below keeps paths
            ' containing ".pdf", a case-sensitive substring test.
            Dim objFiles =
My.Computer.FileSystem.GetFiles(System.IO.Path.GetDirectoryName(NombreArchivoPDF)) _
    .Select(Function(item) New With {.item = item, .file = New System.IO.FileInfo(item)}) _
    .OrderBy(Function(c) c.file.CreationTime)

            listFiles1 = objFiles.Select(Function(c) c.item).ToList

            For jh = 0 To listFiles1.Count - 1
                If listFiles1(jh).Contains(".pdf") Then
                    listFiles.Add(listFiles1(jh))
                End If
            Next
            Dim nombreArchivoAux As String = IO.Path.GetFileName(NombreArchivoPDF).Replace(".pdf", "")
            Dim listNombre As String()
            Dim prefijo As String = ""
            ' The prefix is the second underscore-separated part of the file name, so "X_AB_3.pdf"
            ' gives "AB_"; a name without an underscore gives no prefix.
            If nombreArchivoAux.Contains("_") Then
                listNombre = Split(nombreArchivoAux, "_")
                prefijo = listNombre(1) & "_"
            End If
            Dim listaArchivosCodigoBarra() As String = Split(NombreArchivoPDF, "_")
            Dim listaArchivosCodigoBarra1() As String = Split(NombreArchivoPDF, "\")
            ' The final name is the prefix plus the parent folder name. For "C:\in\L42\X_AB_3.pdf"
            ' the backslash split gives [C:, in, L42, X_AB_3.pdf], element Length − 2 is "L42",
            ' and the result is "C:\in\L42\AB_L42.pdf".
            Dim nuevoNombrePDF As String = prefijo & listaArchivosCodigoBarra1(listaArchivosCodigoBarra1.Length - 2)
            Dim nuevoNombreArchivoPDF As String = IO.Path.Combine(IO.Path.GetDirectoryName(listaArchivosCodigoBarra(0)), nuevoNombrePDF + ".pdf")
            ' The temporary merged name is the path up to the first underscore plus the
            ' millisecond, e.g. "C:\in\L42\X_517_C.pdf". Without an underscore the whole path is
            ' element 0, and Replace removes its ".pdf" first.
            NombreArchivoPDF = listaArchivosCodigoBarra(0).Replace(".pdf", "") & "_" & System.DateTime.Now.Millisecond & "_C.pdf"
            UnirPDF.UnirArchivosPDFItextSharp(listFiles, NombreArchivoPDF)
            Dim busquedaArchivosACopiar As Boolean = False
            ' Finding the merged file's name among the folder's PDFs serves as the success check;
            ' only then are all other PDFs in the folder deleted.
            files = IO.Directory.GetFiles(IO.Path.GetDirectoryName(NombreArchivoPDF), "*.pdf")
            For iteadores = 0 To files.Length - 1
                If files(iteadores).Contains(IO.Path.GetFileName(NombreArchivoPDF)) Then
                    busquedaArchivosACopiar = True
                End If
            Next

            If busquedaArchivosACopiar Then
                For iteadores = 0 To files.Length - 1
                    If Not files(iteadores).Contains(IO.Path.GetFileName(NombreArchivoPDF)) Then
                        MoverYEliminarArchivos.EliminarArchivo(files(iteadores))
                    End If
                Next
            End If
            Try
                ' The final rename is attempted even when no merged file was found; any failure is
                ' logged and not rethrown.
                MoverYEliminarArchivos.MoverArchivo(NombreArchivoPDF, nuevoNombreArchivoPDF)
            Catch ex As Exception
                Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
            End Try
        End If
    End Sub
    Public Sub UnirPDFLotes(indicesNombreArchivo As ArrayList, NombreArchivoPDF As String)
        Try
            If RutaPrincipal.DatosConfiguracion(276) = True Then
                Dim directorio As String = IO.Path.GetDirectoryName(NombreArchivoPDF)
                ' Each entry in indicesNombreArchivo names a file with "_pdf" in place of ".pdf".
                ' The output name comes from the first entry taken through SafeSubstring from
                ' index 1.
                Dim arch As String = StringExtensions.SafeSubstring(indicesNombreArchivo(0).ToString, 1, indicesNombreArchivo(0).ToString.Length - 1)
                Dim nombreArchFinal As String = IO.Path.Combine(directorio, arch.Replace("_pdf", "") & ".pdf")
                Dim listaArchivosAUnir As New ArrayList
                For indice = 0 To indicesNombreArchivo.Count - 1
                    Dim aArch As String = indicesNombreArchivo(indice)
                    ' Entries map to directorio\<entry without "_pdf">.pdf, e.g. "A12_pdf" becomes
                    ' "A12.pdf"; names with no file on disk are skipped.
                    Dim aArchCompletoPDf = IO.Path.Combine(directorio, aArch.Replace("_pdf", "") & ".pdf")
                    If (IO.File.Exists(aArchCompletoPDf)) Then
                        listaArchivosAUnir.Add(aArchCompletoPDf)
                    End If
                Next
                ' Pages are merged in list order, so the output follows the order of
                ' indicesNombreArchivo.
                UnirArchivosPDFItextSharp(listaArchivosAUnir, nombreArchFinal)
                'Eliminar archivos
                For archs = 0 To listaArchivosAUnir.Count - 1
                    IO.File.Delete(listaArchivosAUnir(archs))
                Next
                CopiarArchivosA(nombreArchFinal)
            End If
        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try

    End Sub

    ''' <summary>
    ''' Merges pdfFiles in list order into outputPath, deleting any existing output first. It
    ''' returns True only after the document closes. An empty list returns False and creates no
    ''' file.
    ''' </summary>
    Public Function UnirArchivosPDFItextSharp(pdfFiles As ArrayList, outputPath As String) As Boolean
        If IO.File.Exists(outputPath) Then
            IO.File.Delete(outputPath)
        End If
        Dim resultado As Boolean = False
        Dim pagina As Integer = 0
        Dim numeroPaginas As Integer = 0
        Dim num As Integer = 0
        Dim archivosentrada As String = String.Empty
        Dim reader As iTextSharp.text.pdf.PdfReader = Nothing
        Dim n As Integer = 0
        Dim document As iTextSharp.text.Document = Nothing
        Dim writer As iTextSharp.text.pdf.PdfWriter = Nothing
        Dim cb As iTextSharp.text.pdf.PdfContentByte = Nothing
        Dim page As iTextSharp.text.pdf.PdfImportedPage = Nothing
        Dim rotation As Integer = 0
        Try
            ' numeroPaginas holds the number of input files, not pages; num indexes the current
            ' file and n is that file's page count.
            numeroPaginas = pdfFiles.Count
            If numeroPaginas >= 1 Then
                archivosentrada = pdfFiles(num)
                reader = New iTextSharp.text.pdf.PdfReader(archivosentrada)
                n = reader.NumberOfPages()
                ' The first page of the first file sets the initial page size, with 18-point
                ' margins on every side.
                document = New iTextSharp.text.Document(reader.GetPageSizeWithRotation(1), 18, 18, 18, 18)
                writer = iTextSharp.text.pdf.PdfWriter.GetInstance(document, New _
                 IO.FileStream(outputPath, IO.FileMode.Create))
                Dim page2 As Integer
                With document
                    .AddAuthor("BRALEVIK - AlbeNia")
                    .AddCreationDate()
                    .AddCreator("AlbeNiaAdaptador")
                    .AddSubject("AlbeNiaAdaptador - " & Date.Now.ToShortDateString())
                    .AddTitle("AlbeNiaAdaptador - " & Date.Now.ToShortDateString())
                    .AddKeywords("")
                    .Open()
                End With
                'USO EL CB PARA TRABAJAR EN EL ORGINAL
                cb = writer.DirectContent()
                page2 = 0
                'ESTE WHILE ES REALMENTE NECESARIO PERO SI DEJO EL FOR 
                'LOS PDF NO AGARRAN LA ROTACION POR ESO LO DEJO
                While num < numeroPaginas
                    Try
                        page2 = 0
                        While page2 < n
                            page2 = page2 + 1
                            document.SetPageSize(reader.GetPageSizeWithRotation(page2))
                            document.NewPage()

                            page = writer.GetImportedPage(reader, page2)
                            rotation = reader.GetPageRotation(page2)
                            ' Only 90° and 270° rotations get a transform here; other rotations,
                            ' including 180°, are placed unchanged.
                            If rotation = 90 Then
                                cb.AddTemplate(page, 0, -1.0F, 1.0F, 0, 0, reader.GetPageSizeWithRotation(page2).Height)
                            ElseIf rotation = 270 Then
                                cb.AddTemplate(page, 0, 1.0F, -1.0F, 0, reader.GetPageSizeWithRotation(page2).Width + 60, -30)
                            Else
                                cb.AddTemplate(page, 1.0F, 0, 0, 1.0F, 0, 0)
                            End If
                        End While
                        num = num + 1
                        If num < numeroPaginas Then
                            archivosentrada = pdfFiles(num)
                            reader = New iTextSharp.text.pdf.PdfReader(archivosentrada)
                            n = reader.NumberOfPages()
                        End If
                    Catch ex As Exception
                        ' An exception in one pass is logged, and then the outer While condition
                        ' is tested again.
                        Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
                    End Try
                End While
                ' Closing the document writes the merged file; resultado becomes True only when
                ' this line is reached.
                document.Close()
                resultado = True
            End If
        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
        Return resultado
    End Function
    Public Sub CopiarArchivosA(rutaArchivoPDF As String)
        Try
            ' The file is copied under its own name into the folder from configuration index 97,
            ' and the original stays in place. It is first copied to "<path>1" beside the
            ' original, and then that copy is moved into the destination.
            If RutaPrincipal.DatosConfiguracion(95) = True Then
                Dim rutaCopiado As String = RutaPrincipal.DatosConfiguracion(97)
                Dim nombreArchivo As String = IO.Path.Combine(rutaCopiado, IO.Path.GetFileName(rutaArchivoPDF))
                ' Any existing destination file is deleted because File.Move does not overwrite;
                ' the check is repeated just before the Move.
                If (IO.File.Exists(nombreArchivo)) Then
                    IO.File.Delete(nombreArchivo)
                End If
                IO.File.Copy(rutaArchivoPDF, rutaArchivoPDF & "1", True)
                If (IO.File.Exists(nombreArchivo)) Then
                    IO.File.Delete(nombreArchivo)
                End If
                IO.File.Move(rutaArchivoPDF & "1", nombreArchivo)
            End If
        Catch ex As Exception
            ' Errors here are written only to the console, not to ProcesarEventos.
            Console.WriteLine(ex.Message)
        End Try
    End Sub
End Class
