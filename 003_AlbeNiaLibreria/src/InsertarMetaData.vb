' Rewrites a PDF so that it carries extended document metadata. The title, author, subject and
' keywords come from ExtraerMetaData, and the subject gains the names of the zip file, the lot
' file and the processed PDF. InsertarMetadatoAlFinal copies each page into a sibling _M.pdf
' through iTextSharp's direct content, using a transform to compensate for page rotation. It then
' passes the finished file to MoverYEliminarArchivos.MoverArchivo with the original path. Errors
' are reported through ProcesarEventos and are not rethrown.
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Public Class InsertarMetaData
    Private Eventos As New ProcesarEventos
    Private ExtraerMetadato As New ExtraerMetaData
    Public Function InsertarMetadataPDF(metaData As String, rutaPDFOriginal As String, rutaPDFNuevo As String) As String
        Dim SeInserto As String = ""
        Return SeInserto
    End Function

    Public Sub InsertarMetadatoAlFinal(archivoPDF As String, lote As String, archivoZip As String)
        Dim resultado As Boolean = False
        Dim pagina As Integer = 0
        Dim numeroPaginas As Integer = 0
        Dim num As Integer = 0
        Dim archivosentrada As String = String.Empty
        Dim reader As PdfReader = Nothing
        Dim n As Integer = 0
        Dim document As Document = Nothing
        Dim writer As PdfWriter = Nothing
        Dim cb As PdfContentByte = Nothing
        Dim page As PdfImportedPage = Nothing
        Dim rotation As Integer = 0
        Try
            ' Indexes 0 to 2 of mData are read without a guard, so the list must hold at least
            ' three entries; index 3 is optional (see the keyword fallback below).
            Dim mData As ArrayList = ExtraerMetadato.ExtraerMetadata(archivoPDF)
            Dim fi As New System.IO.FileInfo(lote)

            Dim DS As String = fi.CreationTime

            ' Reduces the culture-formatted creation time of the lot file to bare digits by
            ' stripping dots, colons, the AM/PM letters, dashes, slashes and spaces.
            DS = DS.Replace(".", "").Replace(":", "").Replace("a", "").Replace("A", "").Replace("p", "").Replace("p", "").Replace("m", "").Replace("M", "")

            DS = DS.Replace("-", "").Replace("/", "").Replace(" ", "")

            Dim ArchivoSeparador1 As String = ""
            Dim ultimos5 As String = Right(mData(2).ToString().Trim(), 5)
            ' A comma is added only when the last five characters of the subject lack one; for
            ' example, a subject ending "ote 7" gets ",(ArchivoZip: ...)" while one ending "A, B,"
            ' does not.
            If (Not ultimos5.Contains(",")) Then ArchivoSeparador1 = ","
            Dim ArchivoProcesado As String = archivoPDF
            mData(2) = mData(2) & ArchivoSeparador1 & "(ArchivoZip: " & System.IO.Path.GetFileName(archivoZip) & ")," & "(ArchivoAProcesar:" & System.IO.Path.GetFileName(lote) & " )," & "(ArchivoProcesado:" & System.IO.Path.GetFileName(ArchivoProcesado) & " )"

            Dim NombreArchivo2 As String = archivoPDF.Replace(".pdf", "_M.pdf")
            archivosentrada = archivoPDF
            reader = New PdfReader(archivosentrada)
            n = reader.NumberOfPages()
            document = New Document(reader.GetPageSizeWithRotation(1), 18, 18, 18, 18)
            writer = PdfWriter.GetInstance(document, New _
             System.IO.FileStream(NombreArchivo2, IO.FileMode.Create))
            Dim page2 As Integer
            With document
                .AddTitle(mData(0))
                .AddAuthor(mData(1))
                .AddSubject(mData(2))
                ' When mData has no index 3, the out-of-range exception is caught and the subject
                ' is used as keywords instead.
                Try
                    .AddKeywords(mData(3))
                Catch ex As Exception
                    .AddKeywords(mData(2))
                End Try
                .AddCreator("AlbeNiaAdaptador")
                .Open()
            End With
            'USO EL CB PARA TRABAJAR EN EL ORGINAL
            cb = writer.DirectContent()
            page2 = 0
            'ESTE WHILE ES REALMENTE NECESARIO PERO SI DEJO EL FOR 
            'LOS PDF NO AGARRAN LA ROTACION POR ESO LO DEJO
            While page2 < n
                page2 = page2 + 1
                ' The size must be set before NewPage so that the new page takes this source
                ' page's rotated dimensions rather than the previous page's.
                document.SetPageSize(reader.GetPageSizeWithRotation(page2))
                document.NewPage()
                If page2 = 1 Then
                    Dim par As New Paragraph(System.IO.Path.GetFileName(archivosentrada).ToUpper())
                End If

                page = writer.GetImportedPage(reader, page2)
                rotation = reader.GetPageRotation(page2)
                ' For 90° the matrix maps (x, y) to (y, H − x), where H is the rotated page
                ' height, giving a quarter turn back onto the page. For 270° it maps (x, y) to (W
                ' + 60 − y, x − 30). For 180° it maps (x, y) to (w − x, h − y).
                If rotation = 90 Then
                    cb.AddTemplate(page, 0, -1.0F, 1.0F, 0, 0, reader.GetPageSizeWithRotation(page2).Height)
                ElseIf rotation = 270 Then
                    cb.AddTemplate(page, 0, 1.0F, -1.0F, 0, reader.GetPageSizeWithRotation(page2).Width + 60, -30)
                ElseIf rotation = 180 Then
                    cb.AddTemplate(page, -1.0F, 0, 0, -1.0F, page.Width, page.Height)
                Else
                    cb.AddTemplate(page, 1.0F, 0, 0, 1.0F, 0, 0)
                End If
            End While
            num = num + 1

            If (num < numeroPaginas) Then
                archivosentrada = archivoPDF
                reader = New PdfReader(archivosentrada)
                n = reader.NumberOfPages()
            End If
            document.Close()
            resultado = True

            ' Runs only after document.Close has finished writing the _M file, which goes to
            ' MoverArchivo with the original PDF path as the destination.
            MoverYEliminarArchivos.MoverArchivo(NombreArchivo2, archivoPDF)
        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub

End Class
