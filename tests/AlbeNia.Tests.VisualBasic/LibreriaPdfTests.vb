' PDF job tests, each run against its own temporary folder, which the constructor creates and
' Dispose deletes. xUnit builds a new instance for every test, so no two tests share a folder. The
' constructor also resets the shared settings through Configuracion003.Preparar. A test that needs
' particular values calls it again with index and value pairs before invoking the job. CrearPdf
' makes small letter-size documents with fixed metadata and one paragraph per page, and Texto
' reads a page back so tests can check content after merging, splitting or converting.
Imports System.IO
Imports AlbeNia.Libreria
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp.text.pdf.parser
Imports Xunit

' Part 003, PDF jobs (L9). pdftotext and pdftops come from Debian's poppler-utils.
<Collection("DatosConfiguracion")>
Public Class LibreriaPdfTests
    Implements IDisposable
    Private ReadOnly carpeta As String = Path.Combine(Path.GetTempPath(), "albenia-pdf-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(carpeta)
        Configuracion003.Preparar()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(carpeta, True)
    End Sub

    Private Function CrearPdf(nombre As String, ParamArray paginas As String()) As String
        Dim ruta As String = Path.Combine(carpeta, nombre)
        Dim documento As New Document(PageSize.LETTER)
        ' The metadata is added before Open, since iText only writes document information given
        ' before the document is opened.
        PdfWriter.GetInstance(documento, New FileStream(ruta, FileMode.Create))
        documento.AddTitle("Factura FE-1")
        documento.AddAuthor("AlbeNia")
        documento.AddSubject("Lote 7")
        documento.AddKeywords("900123")
        documento.Open()
        ' Every page after the first begins with NewPage, so N strings give N pages.
        For i = 0 To paginas.Length - 1
            If i > 0 Then documento.NewPage()
            documento.Add(New Paragraph(paginas(i)))
        Next
        documento.Close()
        Return ruta
    End Function

    Private Shared Function Texto(ruta As String, pagina As Integer) As String
        ' Page numbers count from 1.
        Return PdfTextExtractor.GetTextFromPage(New PdfReader(ruta), pagina)
    End Function

    <Fact>
    Public Sub ExtraerMetadata_LeeTituloAutorAsuntoYClavesYNadaDeUnArchivoQueFalta()
        Dim pdf As String = CrearPdf("a.pdf", "uno")
        ' Metadata comes back in the order title, author, subject, keywords, matching what
        ' CrearPdf set.
        Assert.Equal(New Object() {"Factura FE-1", "AlbeNia", "Lote 7", "900123"}, New ExtraerMetaData().ExtraerMetadata(pdf).ToArray())
        Assert.Empty(New ExtraerMetaData().ExtraerMetadataLista(Path.Combine(carpeta, "no.pdf")))
    End Sub

    <Fact>
    Public Sub UnirPDF_UneEnOrdenYMarcaCadaArchivoConSuPosicion()
        Dim a As String = CrearPdf("a.pdf", "uno")
        Dim b As String = CrearPdf("b.pdf", "dos", "tres")
        Dim unido As String = Path.Combine(carpeta, "unido.pdf")
        ' One page plus two gives three, in list order, so page 2 is the first page of b.
        Assert.True(New UnirPDF().UnirArchivosPDFItextSharp(New List(Of String) From {a, b}, unido))
        Assert.Equal(3, New PdfReader(unido).NumberOfPages)
        Assert.Contains("dos", Texto(unido, 2))

        Dim marcado As String = Path.Combine(carpeta, "marcado.pdf")
        Assert.True(New UnirPDF().UnirArchivosPDFItextSharpMarcaAgua({a, b}, marcado))
        ' The mark counts files, not pages. Page 2 is b's first page and b is the second of two
        ' files, while page 3, b's second page, carries no mark.
        Assert.Contains("Pagina 2 de 2", Texto(marcado, 2))
        Assert.DoesNotContain("Pagina", Texto(marcado, 3))

        ' An empty list writes nothing.
        Assert.False(New UnirPDF().UnirArchivosPDFItextSharp(New List(Of String), Path.Combine(carpeta, "vacio.pdf")))
        Assert.False(File.Exists(Path.Combine(carpeta, "vacio.pdf")))
    End Sub

    <Fact>
    Public Sub OperacionesPDF_UneLaCarpetaBorraLasFuentesYNombraPorPrefijoYCarpeta()
        Dim lote As String = carpeta & "\Lote7"
        Directory.CreateDirectory(lote)
        CrearPdf("Lote7\scan_A12_001.pdf", "uno")
        CrearPdf("Lote7\scan_A12_002.pdf", "dos", "tres")
        Configuracion003.Preparar(227, True)

        Call New OperacionesPDF().UnirPDFs(lote & "\scan_A12_001.pdf")

        ' Trace: the A12 part of the scan names is joined to the folder name Lote7, and both
        ' sources are deleted, leaving only A12_Lote7.pdf.
        Assert.Equal({"A12_Lote7.pdf"}, Directory.GetFiles(lote).Select(Function(f) Path.GetFileName(f)).ToArray())
        Assert.Equal(3, New PdfReader(Path.Combine(lote, "A12_Lote7.pdf")).NumberOfPages)

        ' A batch: entries "_FE1_pdf", "FE2_pdf" merge into FE1.pdf, which is copied to setting 97.
        Dim copias As String = Path.Combine(carpeta, "copias")
        Directory.CreateDirectory(copias)
        CrearPdf("_FE1.pdf", "uno")
        CrearPdf("FE2.pdf", "dos")
        Configuracion003.Preparar(276, True, 95, True, 97, copias)
        ' The two entries merge into a two-page FE1.pdf, named after the first entry without its
        ' leading underscore, and the _FE1.pdf source is removed.
        Call New OperacionesPDF().UnirPDFLotes(New ArrayList From {"_FE1_pdf", "FE2_pdf"}, Path.Combine(carpeta, "FE2.pdf"))
        Assert.Equal(2, New PdfReader(Path.Combine(copias, "FE1.pdf")).NumberOfPages)
        Assert.False(File.Exists(Path.Combine(carpeta, "_FE1.pdf")))
    End Sub

    <Fact>
    Public Sub SepararHojas_EscribeCadaHojaConLaIdentificacionDeSuTexto()
        Dim salida As String = Path.Combine(carpeta, "hojas")
        Directory.CreateDirectory(salida)
        ' A stale file already in the output folder must not survive the split.
        File.WriteAllText(Path.Combine(salida, "viejo.pdf"), "")
        Dim pdf As String = CrearPdf("clientes.pdf", "Identificación: 900123 Dirección Cobro: Calle 1", "Identificación: 800456 Dirección Cobro: Calle 2")
        Configuracion003.Preparar(132, salida)

        Call New SepararHojasPDF().SepararHojas(pdf)

        ' Each page is named by the number after "Identificación:" and its page number, so the
        ' second page becomes 800456_2.pdf.
        Assert.Equal({"800456_2.pdf", "900123_1.pdf"}, Directory.GetFiles(salida).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray())
        Assert.Contains("800456", Texto(Path.Combine(salida, "800456_2.pdf"), 1))
    End Sub

    <Fact>
    Public Sub InsertarMetadatoAlFinal_AgregaLosArchivosAlAsuntoEnElMismoPdf()
        Dim pdf As String = CrearPdf("fe1.pdf", "uno", "dos")
        Dim lote As String = Path.Combine(carpeta, "lote.txt")
        File.WriteAllText(lote, "")

        Call New InsertarMetaData().InsertarMetadatoAlFinal(pdf, lote, Path.Combine(carpeta, "x.zip"))

        Dim datos As ArrayList = New ExtraerMetaData().ExtraerMetadata(pdf)
        ' The subject keeps its old text and gains the ZIP name, the input file name and the PDF's
        ' own name, each in parentheses. The last two have a space before the closing parenthesis.
        Assert.Equal("Lote 7,(ArchivoZip: x.zip),(ArchivoAProcesar:lote.txt ),(ArchivoProcesado:fe1.pdf )", datos(2))
        Assert.Equal("Factura FE-1", datos(0))
        Assert.Equal(2, New PdfReader(pdf).NumberOfPages)
        ' The intermediate fe1_M.pdf is gone, and the result replaces the original file in place.
        Assert.False(File.Exists(Path.Combine(carpeta, "fe1_M.pdf")))
    End Sub

    <Fact>
    Public Sub ConvertirPdfATexto_ConservaElTextoValidoYBorraElPdf()
        ' The pairs give the converter path and "Factura", the word the extracted text must
        ' contain for the text to be kept.
        Configuracion003.Preparar(207, "/usr/bin/pdftotext", 75, "Buscar en Archivo", 77, "Factura")
        Dim valido As String = CrearPdf("valido.pdf", "Factura FE-1 total 1500")
        Dim txt As String = New PdfToText().ConvertirPdfATexto(valido)
        ' The text file takes the PDF's folder and base name.
        Assert.Equal(Path.Combine(carpeta, "valido.txt"), txt)
        Assert.Contains("Factura FE-1", File.ReadAllText(txt))
        Assert.False(File.Exists(valido))

        ' Text without the wanted word is thrown away and the PDF stays.
        Dim otro As String = CrearPdf("otro.pdf", "Remision 7")
        Call New PdfToText().ConvertirPdfATexto(otro)
        Assert.True(File.Exists(otro))
        Assert.False(File.Exists(Path.Combine(carpeta, "otro.txt")))
    End Sub

    <Fact>
    Public Sub ConvertirPDFAIMagen_HaceUnaFormaPostScriptPorPdfYLasJunta()
        Configuracion003.Preparar(86, "/usr/bin/pdftops")
        CrearPdf("logo.pdf", "Logo")

        Call New ConvertirPDFaPS().ConvertirPDFAIMagen(carpeta)

        ' Only the combined Form_Imagen.ps is left beside the source PDF.
        Assert.Equal({"Form_Imagen.ps", "logo.pdf"}, Directory.GetFiles(carpeta).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray())
        Dim ps As String = File.ReadAllText(Path.Combine(carpeta, "Form_Imagen.ps"))
        ' Form names are numbered from 0, with one form per PDF in the folder.
        Assert.Contains("/Form_Imagen0 exch", ps)
        Assert.Contains("% /Form_Imagen0 /Form findresource execform", ps)
    End Sub

    <Fact>
    Public Sub ConvertPDFtoForm_FallaSinElConvertidor()
        Dim forma As New ClsPDFtoForm With {.PDFPath = CrearPdf("a.pdf", "uno"), .PdfToPSExe = Path.Combine(carpeta, "no-existe")}
        ' With a converter path that doesn't exist, the call still returns True and no form file
        ' appears.
        Assert.True(forma.ConvertPDFtoForm())
        Assert.False(File.Exists(forma.PDFFormPath))
    End Sub

End Class

''' <summary>
''' Fills RutaPrincipal.DatosConfiguracion the way ConsultarProceso leaves it: every column blank
''' unless given as (index, value) pairs, then the defaults of AsignarValoresPorDefecto.
''' </summary>
Friend Module Configuracion003
    ''' <summary>
    ''' 401 blank entries, indexes 0 to 400, replace any earlier state, so every call starts from
    ''' the same list whatever the previous test left.
    ''' </summary>
    Sub Preparar(ParamArray pares As Object())
        DatosConfiguracion.Clear()
        For i = 0 To 400
            DatosConfiguracion.Add("")
        Next
        ' Values are read in pairs, index first, so an odd number of arguments would read past the
        ' end.
        For i = 0 To pares.Length - 1 Step 2
            DatosConfiguracion(pares(i)) = pares(i + 1)
        Next
        Call New AsignarValoresPorDefecto().DefinirValorPorDefectoCheckBox()
    End Sub
End Module
