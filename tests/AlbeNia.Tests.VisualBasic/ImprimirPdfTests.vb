Imports System.IO
Imports AlbeNia.Libreria
Imports AlbeNia.QPDF
Imports Xunit

' Parts 002, 005 and 006. Ghostscript is Debian's libgs; the CUPS queue AlbeNiaPrueba of
' tests/servicios.sh hands raw jobs to socket://127.0.0.1:9109, where the test listens.
<Collection("DatosConfiguracion")>
Public Class ImprimirPdfTests
    Private ReadOnly carpeta As String = Path.Combine(Path.GetTempPath(), "albenia-imprimir-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(carpeta)
        DatosConfiguracion.Clear()
        For i = 0 To 400
            DatosConfiguracion.Add(False)
        Next
    End Sub

    <Fact>
    Public Sub ImprimirConPDFQPL_SeDetieneEnLaLicenciaRechazada()
        Assert.Null(ValidarLicencia.ValidarLicenciaQPDF(Nothing))
        File.WriteAllText(Path.Combine(carpeta, "A12.pdf"), "%PDF-1.4")
        Dim mensaje As String = ImprimirConQPDF.ImprimirConPDFQPL("AlbeNiaPrueba", Path.Combine(carpeta, "A12.ps"), "", "", "1,1,1" & vbCrLf & "1,2,1" & vbCrLf & "1,3,1" & vbCrLf & "1,4,1")
        Assert.StartsWith("Error ", mensaje)
    End Sub

End Class
