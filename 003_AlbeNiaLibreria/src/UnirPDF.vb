' Merges PDF files into one output by drawing each source page as an imported template on a new
' page of the same rotated size. UnirArchivosPDFItextSharp adds a numbered Chapter on the first
' page of each source, while UnirArchivosPDFItextSharpMarcaAgua writes a small "Pagina n de total"
' line there instead. Both overwrite outputPath, swallow every exception and report success only
' through the returned Boolean.
Imports System.IO
Imports iTextSharp
Imports iTextSharp.text
Imports iTextSharp.text.pdf

Public Class UnirPDF

    Public Function UnirArchivosPDFItextSharp(ByVal pdfFiles As List(Of String), ByVal outputPath As String) As Boolean
        Dim resultadoUnion As Boolean = False
        Dim numeroAproc As Integer = 0
        Dim numero As Integer = 0
        Dim archivo As String = String.Empty
        Dim reader As PdfReader = Nothing
        Dim paginaTotal As Integer = 0
        Dim doc As Document = Nothing
        Dim escritorPdf As PdfWriter = Nothing
        Dim cb As PdfContentByte = Nothing
        Dim page As PdfImportedPage = Nothing
        Dim rotation As Integer = 0
        Try
            numeroAproc = pdfFiles.Count
            ' An empty list returns False without creating the output file.
            If numeroAproc >= 1 Then
                archivo = pdfFiles(numero)
                reader = New PdfReader(archivo)
                paginaTotal = reader.NumberOfPages
                'Se aplican margenes al documento destino
                doc = New Document(reader.GetPageSizeWithRotation(1), 18, 18, 18, 18)
                'Se abre archivo destino
                escritorPdf = PdfWriter.GetInstance(doc, New FileStream(outputPath, FileMode.Create))
                With doc
                    .AddAuthor("BRALEVIK - AlbeNia")
                    .AddCreationDate()
                    .AddCreator("AlbeNiaAdaptador")
                    .AddSubject("AlbeNiaAdaptador - " & Date.Now.ToShortDateString)
                    .AddTitle("AlbeNiaAdaptador - " & Date.Now.ToShortDateString)
                    .AddKeywords("")
                    .Open()
                End With

                cb = escritorPdf.DirectContent
                While numero < numeroAproc 'Ciclo que recorre los archivos a unir
                    Dim i As Integer = 0
                    While i < paginaTotal 'Ciclo que va recorriendo cada hoja del documento original
                        i += 1
                        ' SetPageSize has to come before NewPage because it applies to the page
                        ' being started, so each output page takes its source page's rotated size.
                        doc.SetPageSize(reader.GetPageSizeWithRotation(i))
                        doc.NewPage()
                        'primera hoja de cada archivo
                        If i = 1 Then
                            Dim encabezado As New Paragraph(Path.GetFileName(archivo).ToUpper)
                            ' The chapter number numero + 1 is the 1-based position of the file in
                            ' the list; its title is empty.
                            Dim capitulo As New Chapter("", numero + 1)
                            doc.Add(capitulo)
                        End If
                        page = escritorPdf.GetImportedPage(reader, i)
                        rotation = reader.GetPageRotation(i)
                        ' Undoes the source rotation through the matrix. For 90, a source point
                        ' (x, y) lands at (y, H - x), with H the rotated height, so with H = 595
                        ' the origin goes to (0, 595). For 270 it lands at (W + 60 - y, x - 30);
                        ' any other rotation is drawn unchanged.
                        If rotation = 90 Then
                            cb.AddTemplate(page, 0, -1.0F, 1.0F, 0, 0, reader.GetPageSizeWithRotation(i).Height)
                        ElseIf rotation = 270 Then
                            cb.AddTemplate(page, 0, 1.0F, -1.0F, 0, reader.GetPageSizeWithRotation(i).Width + 60, -30)
                        Else
                            cb.AddTemplate(page, 1.0F, 0, 0, 1.0F, 0, 0)
                        End If
                    End While
                    ' Opens the next file only while one remains; its page count then drives the
                    ' inner loop.
                    numero += 1
                    If numero < numeroAproc Then
                        archivo = pdfFiles(numero)
                        reader = New PdfReader(archivo)
                        paginaTotal = reader.NumberOfPages
                    End If
                End While
                ' Reaching Close is what marks success; an exception before it, such as an
                ' unreadable input, leaves the result False and the output file possibly
                ' incomplete.
                doc.Close()
                resultadoUnion = True
            End If
        Catch ex As Exception

        End Try
        Return resultadoUnion
    End Function

    ''' <summary>
    ''' Same merge as above, but takes an array and has no empty check: an empty array makes
    ''' pdfFiles(0) throw, which is caught and returns False.
    ''' </summary>
    Public Function UnirArchivosPDFItextSharpMarcaAgua(ByVal pdfFiles As String(), ByVal outputPath As String) As Boolean
        Dim resultadoUnion As Boolean = False
        Dim numeroAproc As Integer = 0
        Dim numero As Integer = 0
        Dim archivo As String = String.Empty
        Dim reader As PdfReader = Nothing
        Dim paginaTotal As Integer = 0
        Dim doc As Document = Nothing
        Dim escritorPdf As PdfWriter = Nothing
        Dim cb As PdfContentByte = Nothing
        Dim page As PdfImportedPage = Nothing
        Dim rotation As Integer = 0
        Try
            numeroAproc = pdfFiles.Length
            archivo = pdfFiles(numero)
            reader = New PdfReader(archivo)
            paginaTotal = reader.NumberOfPages
            'Se aplican margenes al documento destino
            doc = New Document(reader.GetPageSizeWithRotation(1), 18, 18, 18, 18)
            'Se abre archivo destino
            escritorPdf = PdfWriter.GetInstance(doc, New FileStream(outputPath, FileMode.Create))
            With doc
                .AddAuthor("BRALEVIK - AlbeNia")
                .AddCreationDate()
                .AddCreator("AlbeNiaAdaptador")
                .AddSubject("AlbeNiaAdaptador - " & Date.Now.ToShortDateString)
                .AddTitle("AlbeNiaAdaptador - " & Date.Now.ToShortDateString)
                .AddKeywords("")
                .Open()
            End With

            cb = escritorPdf.DirectContent
            While numero < numeroAproc 'Ciclo que recorre los archivos a unir
                Dim i As Integer = 0
                While i < paginaTotal 'Ciclo que va recorriendo cada hoja del documento original
                    i += 1
                    doc.SetPageSize(reader.GetPageSizeWithRotation(i))
                    doc.NewPage()
                    'primera hoja de cada archivo
                    If i = 1 Then
                        Dim encabezado As New Paragraph("")
                        ' Numbers files, not pages: with three inputs, the first page of the
                        ' second file reads "Pagina 2 de 3", set in 7-point Verdana after the
                        ' leading spaces.
                        Dim chunk1 As New Chunk("                                                                                                                                                                                                                                                                  Pagina " & numero + 1 & " de " & numeroAproc, FontFactory.GetFont("Verdana", 7))
                        doc.Add(encabezado)
                        doc.Add(chunk1)
                    End If
                    page = escritorPdf.GetImportedPage(reader, i)
                    rotation = reader.GetPageRotation(i)
                    If rotation = 90 Then
                        cb.AddTemplate(page, 0, -1.0F, 1.0F, 0, 0, reader.GetPageSizeWithRotation(i).Height)
                    ElseIf rotation = 270 Then
                        cb.AddTemplate(page, 0, 1.0F, -1.0F, 0, reader.GetPageSizeWithRotation(i).Width + 60, -30)
                    Else
                        cb.AddTemplate(page, 1.0F, 0, 0, 1.0F, 0, 0)
                    End If
                End While
                numero += 1
                If numero < numeroAproc Then
                    archivo = pdfFiles(numero)
                    reader = New PdfReader(archivo)
                    paginaTotal = reader.NumberOfPages
                End If
            End While
            doc.Close()
            resultadoUnion = True
        Catch ex As Exception
            resultadoUnion = False
        End Try
        Return resultadoUnion
    End Function

End Class
