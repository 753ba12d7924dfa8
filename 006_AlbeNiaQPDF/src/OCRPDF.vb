' Reads the text inside a rectangle on page 1 of a PDF and returns it as trimmed, non-blank lines,
' each ending in CRLF. Any failure is swallowed, and whatever text was built so far is returned,
' which is empty before the loop.
Imports AlbeNia.Libreria
Imports AlbeNia.QPDF.DebenuPDFLibraryDLL1312

Public Class OCRPDF
    Public Function ExtraerTexto(archivoPDF As String, x As Integer, y As Integer, w As Integer, h As Integer)
        Dim textoPDF = ""
        Dim SalidaconEspacios = ""
        Try
            Dim DPL As PDFLibrary = Nothing
            DPL = ValidarLicencia.ValidarLicenciaQPDF(DPL)

            Const measurementUnit As Integer = 0
            Const pageNumber As Integer = 1
            Const layer As Integer = 7

            DPL.SetMeasurementUnits(measurementUnit)

            DPL.LoadFromFile(archivoPDF, "")

            ' The loaded document is the selected one, so its ID is used to remove it at the end.
            Dim docID As Integer = DPL.SelectedDocument()

            DPL.SelectPage(pageNumber)
            DPL.NormalizePage(measurementUnit)
            DPL.SetTextExtractionArea(x, y, w, h)

            ' Splitting on CR and LF separately with RemoveEmptyEntries drops blank lines,
            ' whichever line-ending style the page text uses.
            Dim textoPDFDivido = DPL.GetPageText(layer).Split({ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)

            For conta As Integer = 0 To textoPDFDivido.Length - 1
                textoPDF &= textoPDFDivido(conta).Trim & vbCrLf
            Next

            DPL.RemoveDocument(docID)
        Catch ex As Exception

        End Try

        Return (textoPDF)
    End Function
End Class
