' Stands in for the wrapper of the Debenu Quick PDF Library 13.12 DLL
' (AlbeNia.QPDF.DebenuPDFLibraryDLL1312.PDFLibrary), a commercial native DLL that can't be had.
' Only the members AlbeNia.QPDF calls. The library stays locked: UnlockKey always refuses, and
' every other call fails as a locked library does (0, or an empty string).
Public Class PDFLibrary
    ''' <summary>rutaDll names the native DLL, which this stand-in does not load.</summary>
    Public Sub New(rutaDll As String)
    End Sub

    ''' <summary>Always 0: no key unlocks this stand-in.</summary>
    Public Function UnlockKey(clave As String) As Integer
        Return 0
    End Function

    Public Function LoadFromFile(archivo As String, clave As String) As Integer
        Return 0
    End Function

    Public Function LastErrorCode() As Integer
        Return 0
    End Function

    Public Function NewCustomPrinter(impresora As String) As String
        Return ""
    End Function

    Public Function PageCount() As Integer
        Return 0
    End Function

    Public Function SetupCustomPrinter(impresora As String, ajuste As Integer, valor As Integer) As Integer
        Return 0
    End Function

    Public Function PrintOptions(seleccionPaginas As Integer, imparesPares As Integer, tituloTrabajo As String) As Integer
        Return 0
    End Function

    Public Function PrintDocument(impresora As String, paginaInicial As Integer, paginaFinal As Integer, opciones As Integer) As Integer
        Return 0
    End Function

    Public Function RemoveDocument(documento As Integer) As Integer
        Return 0
    End Function

    Public Function SetMeasurementUnits(unidad As Integer) As Integer
        Return 0
    End Function

    Public Function SelectedDocument() As Integer
        Return 0
    End Function

    Public Function SelectPage(pagina As Integer) As Integer
        Return 0
    End Function

    Public Function NormalizePage(opciones As Integer) As Integer
        Return 0
    End Function

    Public Function SetTextExtractionArea(izquierda As Double, arriba As Double, ancho As Double, alto As Double) As Integer
        Return 0
    End Function

    Public Function GetPageText(opciones As Integer) As String
        Return ""
    End Function
End Class
