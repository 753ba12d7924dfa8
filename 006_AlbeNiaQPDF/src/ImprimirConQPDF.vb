' Prints an existing PDF to a named printer through the PDF library and returns an empty string,
' or "Error " plus the exception message if any step throws. The .ps path is turned into a .pdf
' path with spaces stripped from the file name. The library object comes from ValidarLicencia.
' Printer settings come from the first four CRLF-separated lines of parametrosImpresion.
Imports System.IO
Imports AlbeNia.Libreria
Imports AlbeNia.QPDF.DebenuPDFLibraryDLL1312

Public Class ImprimirConQPDF
    Public Shared Function ImprimirConPDFQPL(impresora As String, archivoImprimir As String, ejecutablePDF As String, indiceAgruparEstadisticas As String, parametrosImpresion As String)
        Dim mensaje = ""
        ' Replace acts on every ".ps" in the path, not only the extension.
        Dim archivoPDF = archivoImprimir.Replace(".ps", ".pdf")
        Try
            Dim DPL As PDFLibrary = Nothing
            DPL = ValidarLicencia.ValidarLicenciaQPDF(DPL)

            Dim varOpciones() = parametrosImpresion.Split(vbCrLf)

            ' Example: "C:\out\Doc 1.ps" becomes "C:\out\Doc 1.pdf" and then "C:\out\Doc1.pdf";
            ' spaces in the directory part are kept.
            archivoPDF = Path.GetDirectoryName(archivoPDF) & "\" & Path.GetFileName(archivoPDF).Replace(" ", "")

            ' If the file is missing, nothing is printed and the same empty string as a success is
            ' returned.
            If File.Exists(archivoPDF) Then
                Dim fileName = archivoPDF

                Dim docID As Integer = DPL.LoadFromFile(fileName, "")
                Dim lErr As Integer = DPL.LastErrorCode()

                Dim printerName As String = impresora

                Dim printerID As String = DPL.NewCustomPrinter(printerName)

                Dim startPage As Integer = 1
                Dim endPage As Integer = DPL.PageCount()

                Dim pageSelection As Integer = 0
                Dim oddOrEven As Integer = 1
                Dim printFileName As String = fileName


                ' Each options line must be "name,setting,value". It needs at least four lines of
                ' three fields, or an exception is caught and returned as the error message.
                ' Example: "a,1,2" gives SetupCustomPrinter(printerID, 1, 2).
                DPL.SetupCustomPrinter(printerID, CInt(varOpciones(0).Split(",")(1)), CInt(varOpciones(0).Split(",")(2)))
                DPL.SetupCustomPrinter(printerID, 5, 1)
                DPL.SetupCustomPrinter(printerID, CInt(varOpciones(1).Split(",")(1)), CInt(varOpciones(1).Split(",")(2)))
                DPL.SetupCustomPrinter(printerID, CInt(varOpciones(2).Split(",")(1)), CInt(varOpciones(2).Split(",")(2)))
                DPL.SetupCustomPrinter(printerID, CInt(varOpciones(3).Split(",")(1)), CInt(varOpciones(3).Split(",")(2)))


                Dim options As Integer = DPL.PrintOptions(pageSelection, oddOrEven, printFileName)

                DPL.PrintDocument(printerID, startPage, endPage, options)

                ' This is skipped if printing throws.
                DPL.RemoveDocument(docID)
            End If
        Catch ex As Exception
            mensaje = "Error " & ex.Message
        End Try

        Return (mensaje)
    End Function
End Class
