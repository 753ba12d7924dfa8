' Exercises PDF creation through Ghostscript, raw printing through a CUPS queue, the QPDF licence
' check, and the PDF path and name rules. The constructor gives each test its own temporary folder
' and refills DatosConfiguracion with 401 False entries. Every index the code reads therefore
' exists, and settings from one test do not carry into the next.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports AlbeNia.Imprimir
Imports AlbeNia.Libreria
Imports AlbeNia.PDF
Imports AlbeNia.QPDF
Imports Xunit

' Parts 002, 005 and 006. Ghostscript is Debian's libgs; the CUPS queue AlbeNiaPrueba of
' tests/servicios.sh hands raw jobs to socket://127.0.0.1:9109, where the test listens.
<Collection("DatosConfiguracion")>
Public Class ImprimirPdfTests
    ''' <summary>
    ''' A GUID-named folder per instance; xUnit builds a new instance for each test, so tests never
    ''' share files.
    ''' </summary>
    Private ReadOnly carpeta As String = Path.Combine(Path.GetTempPath(), "albenia-imprimir-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(carpeta)
        DatosConfiguracion.Clear()
        For i = 0 To 400
            DatosConfiguracion.Add(False)
        Next
    End Sub

    <Fact>
    Public Sub ProcesarGeneracionPDF_ConvierteElPostScriptEnPDF()
        Dim ps = Path.Combine(carpeta, "prueba.ps")
        Dim pdf = Path.Combine(carpeta, "prueba.pdf")
        File.WriteAllText(ps, "%!PS" & vbLf & "/Helvetica findfont 20 scalefont setfont 72 720 moveto (AlbeNia) show showpage" & vbLf)
        ' The switches fAlbeNiaCliente.generarPDF passes.
        Call New ProcesarGeneracionPDF().GenerarConGSdllSinConfiguracion("gswindll64", ps, pdf, "ps2pdf , -dNOPAUSE, -dBATCH, -dSAFER, -r300, -sDEVICE=pdfwrite, -sOutputFile=,-c,.setpdfwrite,-f,")
        ' Read as ASCII so the PDF's text markers can be matched byte for byte.
        Dim contenido = Encoding.ASCII.GetString(File.ReadAllBytes(pdf))
        Assert.StartsWith("%PDF-", contenido)
        Assert.Contains("/Type /Page", contenido)
        Assert.Contains("%%EOF", contenido)
    End Sub

    <Fact>
    Public Sub ImprimirRawPrinter_EntregaLosBytesSinCambios()
        Dim archivo = Path.Combine(carpeta, "A12_imp.ps")
        Dim datos As Byte() = {&H1B, &H40, 0, &HFF, 13, 10, 65, 66, 67}
        File.WriteAllBytes(archivo, datos)
        ' Must be listening before the job is sent, because the queue delivers to this port; the
        ' task below accepts exactly one connection.
        Dim escucha As New TcpListener(IPAddress.Loopback, 9109)
        escucha.Start()
        Try
            Dim recibido = Task.Run(Function()
                                        ' Reads until CUPS closes the connection, so the result is
                                        ' the whole job as delivered.
                                        Using cliente = escucha.AcceptTcpClient(), memoria As New MemoryStream
                                            cliente.GetStream().CopyTo(memoria)
                                            Return memoria.ToArray()
                                        End Using
                                    End Function)
            Call New ImprimirArchivos().ImprimirRawPrinter("AlbeNiaPrueba", archivo, "")
            ' Allows 30 seconds for the spooler to deliver; the received bytes must then equal the
            ' file's bytes exactly.
            Assert.True(recibido.Wait(TimeSpan.FromSeconds(30)), "CUPS did not deliver the job")
            Assert.Equal(datos, recibido.Result)
        Finally
            ' Frees port 9109 even when an assertion fails.
            escucha.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub ImprimirConPDFQPL_SeDetieneEnLaLicenciaRechazada()
        ' Licence validation with no key gives Nothing, and the print call below must then stop
        ' with a message starting "Error ".
        Assert.Null(ValidarLicencia.ValidarLicenciaQPDF(Nothing))
        File.WriteAllText(Path.Combine(carpeta, "A12.pdf"), "%PDF-1.4")
        Dim mensaje As String = ImprimirConQPDF.ImprimirConPDFQPL("AlbeNiaPrueba", Path.Combine(carpeta, "A12.ps"), "", "", "1,1,1" & vbCrLf & "1,2,1" & vbCrLf & "1,3,1" & vbCrLf & "1,4,1")
        Assert.StartsWith("Error ", mensaje)
    End Sub

    <Fact>
    Public Sub DefinirDirectorioPDF_ArmaLaRutaYNoSobrescribeCon127()
        DatosConfiguracion(34) = carpeta
        DatosConfiguracion(218) = "A/M/D/Tag"
        Dim operaciones As New AlbeNia.PDF.OperacionesComunes
        Dim ruta As String = operaciones.DefinirDirectorioPDF("Cliente|Facturas", "Factura 01_pdf", "A12_imp.ps")
        ' Worked example: "Cliente|Facturas" becomes the subfolders Cliente\Facturas under the
        ' folder in index 34, and "Factura 01_pdf" becomes Factura01.pdf.
        Assert.Equal(Path.Combine(carpeta & "\Cliente\Facturas", "Factura01.pdf"), ruta)

        ' With index 127 True and a file already at that path, a second call must return a
        ' different .pdf name that begins with the first name's stem.
        DatosConfiguracion(127) = True
        File.WriteAllText(ruta, "%PDF-1.4")
        Dim otra As String = operaciones.DefinirDirectorioPDF("Cliente|Facturas", "Factura 01_pdf", "A12_imp.ps")
        Assert.NotEqual(ruta, otra)
        Assert.StartsWith(ruta.Replace(".pdf", ""), otra)
        Assert.EndsWith(".pdf", otra)
    End Sub

    <Fact>
    Public Sub EnmascararNombrePDF_AplicaLaReglaDe173()
        DatosConfiguracion(171) = "EMP_"
        DatosConfiguracion(172) = True
        DatosConfiguracion(173) = "(0,2)|+X|(5,6)"
        ' Worked example of the rule in index 173 with prefix "EMP_":
        ' "FACTURADEVENTANo.RP123_900456_789.pdf" must become "EMP12X00000000789900456.pdf" in the
        ' same folder.
        Dim ruta As String = New AlbeNia.PDF.OperacionesComunes().EnmascararNombrePDF(Path.Combine(carpeta, "FACTURADEVENTANo.RP123_900456_789.pdf"))
        Assert.Equal(Path.Combine(carpeta, "EMP12X00000000789900456.pdf"), ruta)
    End Sub
End Class
