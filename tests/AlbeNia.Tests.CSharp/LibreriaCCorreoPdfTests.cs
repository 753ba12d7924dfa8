/*
 * Tests the e-mail and PDF helpers with files written to a temporary folder that each test owns
 * and that Dispose deletes. Certificado builds a self-signed RSA certificate with its key in a
 * PKCS#12 file. That certificate serves both as the TLS certificate of SumideroSmtpTls and as the
 * key that signs PDFs. SumideroSmtpTls is a loopback SMTP server that accepts one session and
 * records the client's lines, including those after the TLS upgrade. Pdf writes a one-paragraph
 * PDF and can add title, author, subject and keywords. Because the class is in the
 * DatosConfiguracion collection, xUnit runs it one test at a time with the other classes of that
 * collection; this matters because one test rewrites RutaPrincipal.DatosConfiguracion.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Security;
using System.Net.Sockets;
using System.Security.Authentication;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Threading.Tasks;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Email;
using AlbeNia.LibreriaC.PDF;
using AlbeNia.LibreriaC.Utilidades;
using AlbeNia.Ubl2;
using AlbeNia.Ubl2.Cac;
using AlbeNia.Ubl2.Udt;
using Org.BouncyCastle.Asn1.X509;
using Org.BouncyCastle.Crypto;
using Org.BouncyCastle.Crypto.Generators;
using Org.BouncyCastle.Crypto.Operators;
using Org.BouncyCastle.Pkcs;
using Org.BouncyCastle.Security;
using Org.BouncyCastle.X509;
using Xunit;
using EnviarCorreosC = AlbeNia.LibreriaC.Email.EnviarCorreos;
using ConstruirCuerpoMensaje = AlbeNia.LibreriaC.Email.ConstruirCuerpoMensaje;
using ConstruirRutaArchivoAdjunto = AlbeNia.LibreriaC.Email.ConstruirRutaArchivoAdjunto;
using ExtraerMetaData = AlbeNia.LibreriaC.PDF.ExtraerMetaData;

namespace AlbeNia.Tests.CSharp;

/// <summary>E-mail (L7) and PDF (L9) jobs of part 004: a local SMTP server with STARTTLS, PDFs made with iTextSharp.</summary>
[Collection("DatosConfiguracion")]
public class LibreriaCCorreoPdfTests : IDisposable
{
    /// <summary>
    /// Protects the PKCS#12 file. It is needed both to load the file as an X509Certificate2 and to
    /// sign PDFs; a different password makes signing fail (last test).
    /// </summary>
    internal const string ClaveCertificado = "clave-prueba";
    /// <summary>
    /// Written to disk as logo and stamp images. The mail test also looks for its base64 form in
    /// the sent message.
    /// </summary>
    private static readonly byte[] Png = Convert.FromBase64String("iVBORw0KGgoAAAANSUhEUgAAAAEAAAABCAYAAAAfFcSJAAAADUlEQVR42mP8z8BQDwAEhQGAhKmMIQAAAABJRU5ErkJggg==");
    /// <summary>
    /// xUnit creates a new instance for each test, so this initializer gives every test its own
    /// folder.
    /// </summary>
    private readonly string carpeta = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "libc_" + Guid.NewGuid().ToString("N"))).FullName;

    public void Dispose() => Directory.Delete(carpeta, true);

    /// <summary>A self-signed RSA certificate with its key, in a PKCS#12 file, valid until 2031-05-06.</summary>
    internal static string Certificado(string carpeta)
    {
        // 2048-bit RSA key pair.
        var generador = new RsaKeyPairGenerator();
        generador.Init(new KeyGenerationParameters(new SecureRandom(), 2048));
        AsymmetricCipherKeyPair par = generador.GenerateKeyPair();
        var datos = new X509V3CertificateGenerator();
        var nombre = new X509Name("CN=localhost, O=AlbeNia Pruebas");
        datos.SetSerialNumber(Org.BouncyCastle.Math.BigInteger.One);
        // The same name as issuer and subject, signed with its own private key, makes the
        // certificate self-signed.
        datos.SetIssuerDN(nombre);
        datos.SetSubjectDN(nombre);
        // Starting a day back keeps the certificate valid at once, even if clocks differ a little.
        datos.SetNotBefore(DateTime.UtcNow.AddDays(-1));
        datos.SetNotAfter(new DateTime(2031, 5, 6, 0, 0, 0, DateTimeKind.Utc));
        datos.SetPublicKey(par.Public);
        var certificado = datos.Generate(new Asn1SignatureFactory("SHA256WITHRSA", par.Private));
        var almacen = new Pkcs12StoreBuilder().Build();
        // The key entry holds the certificate as its chain, so the loaded certificate includes the
        // private key that SslStream and the PDF signer need.
        almacen.SetKeyEntry("prueba", new AsymmetricKeyEntry(par.Private), new[] { new X509CertificateEntry(certificado) });
        string ruta = Path.Combine(carpeta, "prueba.p12");
        using (var archivo = File.Create(ruta)) almacen.Save(archivo, ClaveCertificado.ToCharArray(), new SecureRandom());
        return ruta;
    }

    private string Pdf(string nombre, string palabrasClave = null)
    {
        string ruta = Path.Combine(carpeta, nombre);
        using (var archivo = File.Create(ruta))
        {
            var documento = new iTextSharp.text.Document();
            iTextSharp.text.pdf.PdfWriter.GetInstance(documento, archivo);
            // Metadata is written only when keywords are given. Subject and keywords both get the
            // same text, which ExtraerMetadata later reads back.
            if (palabrasClave != null)
            {
                documento.AddTitle("Factura");
                documento.AddAuthor("AlbeNia");
                documento.AddSubject(palabrasClave);
                documento.AddKeywords(palabrasClave);
            }
            documento.Open();
            documento.Add(new iTextSharp.text.Paragraph("Factura de prueba"));
            documento.Close();
        }
        return ruta;
    }

    /// <summary>SMTP with STARTTLS (004 turns SSL on for every port but 25); keeps each session's commands and data.</summary>
    private sealed class SumideroSmtpTls : IDisposable
    {
        /// <summary>
        /// Port 0 lets the system choose a free port; Puerto reads it back from the listener.
        /// </summary>
        private readonly TcpListener escucha = new(IPAddress.Loopback, 0);
        private readonly X509Certificate2 certificado;
        public List<string> Sesiones { get; } = new();
        public int Puerto => ((IPEndPoint)escucha.LocalEndpoint).Port;

        public SumideroSmtpTls(X509Certificate2 certificado)
        {
            this.certificado = certificado;
            escucha.Start();
            // Accepting runs on a background task so the constructor returns to the test. Only one
            // client is ever accepted.
            Task.Run(Atender);
        }

        private async Task Atender()
        {
            using TcpClient cliente = await escucha.AcceptTcpClientAsync();
            Stream flujo = cliente.GetStream();
            var lector = new StreamReader(flujo, Encoding.ASCII);
            // SMTP lines end in CRLF. AutoFlush sends each reply at once, because the client waits
            // for it before sending its next command.
            var escritor = new StreamWriter(flujo, Encoding.ASCII) { AutoFlush = true, NewLine = "\r\n" };
            var sesion = new StringBuilder();
            escritor.WriteLine("220 sumidero");
            string linea;
            while ((linea = lector.ReadLine()) != null)
            {
                sesion.AppendLine(linea);
                string orden = linea.Split(' ')[0].ToUpperInvariant();
                if (orden == "EHLO") { escritor.WriteLine("250-sumidero"); escritor.WriteLine("250 STARTTLS"); }
                else if (orden == "STARTTLS")
                {
                    escritor.WriteLine("220 listo");
                    // After "220" the same network stream is wrapped in TLS and the reader and
                    // writer are replaced. Later commands (AUTH, MAIL, RCPT, DATA) are therefore
                    // read in clear text and still recorded.
                    var tls = new SslStream(flujo);
                    // No client certificate is requested and no revocation check is made.
                    tls.AuthenticateAsServer(certificado, false, SslProtocols.Tls | SslProtocols.Tls11 | SslProtocols.Tls12, false);
                    lector = new StreamReader(tls, Encoding.ASCII);
                    escritor = new StreamWriter(tls, Encoding.ASCII) { AutoFlush = true, NewLine = "\r\n" };
                }
                else if (orden == "DATA")
                {
                    escritor.WriteLine("354 termine con .");
                    while ((linea = lector.ReadLine()) != null && linea != ".") sesion.AppendLine(linea);
                    escritor.WriteLine("250 recibido");
                }
                else if (orden == "QUIT") { escritor.WriteLine("221 adios"); break; }
                else escritor.WriteLine("250 OK");
            }
            // The session is stored only when the client quits or closes the connection. The lock
            // is there because this runs on a pool thread while the test polls Sesiones.
            lock (Sesiones) Sesiones.Add(sesion.ToString());
        }

        public void Dispose() => escucha.Stop();
    }

    [Fact]
    public void EnviarCorreoSMTP_EntregaAdjuntosEImagenesEnLineaPorStartTls()
    {
        var certificado = new X509Certificate2(Certificado(carpeta), ClaveCertificado);
        string adjunto = Pdf("factura.pdf");
        string logo = Path.Combine(carpeta, "logo.png");
        File.WriteAllBytes(logo, Png);
        var anterior = ServicePointManager.ServerCertificateValidationCallback;
        // The callback is process-wide: the server certificate is accepted when there are no
        // errors or when its hash matches the test certificate, and the old callback is restored
        // in finally.
        ServicePointManager.ServerCertificateValidationCallback = (_, c, _, e) => e == SslPolicyErrors.None || c.GetCertHashString() == certificado.GetCertHashString();
        try
        {
            using var sumidero = new SumideroSmtpTls(certificado);
            // The attachments are a comma-separated list that includes a missing file; the images
            // are given as "path,content-id"; the port goes as text and the credentials as
            // "user,password".
            new EnviarCorreosC("facturas@prueba.local", "cliente@prueba.local", "copia@prueba.local", adjunto + "," + Path.Combine(carpeta, "falta.pdf"),
                "Factura SETP1", "<img src=\"cid:LogoEmpresa.png\"/>", logo + ",LogoEmpresa.png", sumidero.Puerto.ToString(), "127.0.0.1", "usuario,clave", "Facturacion").EnviarCorreoSMTP();

            // Waits up to 100 × 50 ms = 5 s for the background server to store the session.
            for (int i = 0; i < 100 && sumidero.Sesiones.Count == 0; i++) System.Threading.Thread.Sleep(50);
            string sesion = sumidero.Sesiones.Single();
            Assert.Contains("STARTTLS", sesion);
            Assert.Contains("RCPT TO:<cliente@prueba.local>", sesion);
            Assert.Contains("RCPT TO:<copia@prueba.local>", sesion);
            // The copy address is used as a recipient in RCPT but appears nowhere in the message
            // data, so it is sent as a blind copy.
            Assert.DoesNotContain("copia@prueba.local", sesion.Substring(sesion.IndexOf("DATA")));
            Assert.Contains("Subject: Factura SETP1", sesion);
            // Lower-cased so the header name and the id match whatever case the client writes.
            Assert.Contains("content-id: <logoempresa.png>", sesion.ToLowerInvariant());
            // Line breaks are removed because the message wraps base64 content across lines.
            Assert.Contains(Convert.ToBase64String(Png), sesion.Replace("\n", ""));
            Assert.Contains("name=factura.pdf", sesion);
            Assert.Contains(Convert.ToBase64String(File.ReadAllBytes(adjunto)), sesion.Replace("\n", ""));
            // The missing attachment is skipped without failing the send.
            Assert.DoesNotContain("falta.pdf", sesion);
        }
        finally
        {
            ServicePointManager.ServerCertificateValidationCallback = anterior;
        }
    }

    /// <summary>
    /// "Cliente &amp; Cía" checks HTML encoding; the amount 1500.5 checks number formatting.
    /// </summary>
    private static InvoiceType Factura() => new()
    {
        ID = "SETP-1", UUID = "cufe123", ProfileExecutionID = "2", DocumentCurrencyCode = "COP", IssueDate = "2024-03-05",
        AccountingCustomerParty = new CustomerPartyType { Party = new PartyType { PartyTaxScheme = new[] { new PartyTaxSchemeType { RegistrationName = "Cliente & Cía", CompanyID = "800199436" } } } },
        AccountingSupplierParty = new SupplierPartyType { Party = new PartyType { PartyTaxScheme = new[] { new PartyTaxSchemeType { RegistrationName = "Proveedor SAS" } } } },
        LegalMonetaryTotal = new MonetaryTotalType { PayableAmount = new AmountType { Value = 1500.5m } },
        PaymentMeans = new[] { new PaymentMeansType { PaymentDueDate = "2024-04-05" } },
    };

    [Fact]
    public void GenerarCuerpoMensaje_LlenaLaPlantillaYLosBotones()
    {
        const string plantilla = "{0}|{1}|{2}|{3}|{4}|{5}|{6}|{7}|{8}";
        const string botones = "LogoBuscarDIAN {4}\r\n<a href=\"x?doc={3}&estadoFactura=1\">LogoAceptar</a>";
        string cuerpo = ConstruirCuerpoMensaje.GenerarCuerpoMensaje(plantilla, Factura(), botones, "01", "logo.png", null);
        string[] partes = cuerpo.Split('|');
        // The first seven slots: the customer name HTML-encoded (& → &amp;, í → &#237;), the
        // customer's nit, the supplier, the number, 1500.5 formatted as "$ 1.500,50 COP", the
        // issue date and the due date.
        Assert.Equal(new[] { "Cliente &amp; C&#237;a", "800199436", "Proveedor SAS", "SETP-1", "$ 1.500,50 COP", "2024-03-05", "2024-04-05" }, partes.Take(7));
        // {4} in the buttons becomes the lookup URL ending in the invoice UUID.
        Assert.Equal("LogoBuscarDIAN https://catalogo-vpfe-hab.dian.gov.co/document/searchqr?documentkey=cufe123", partes[7]);
        // {3} becomes the number without its dash ("SETP-1" → "SETP1"), encrypted; the
        // estadoFactura value is encrypted too, and the quotes around href are dropped.
        Assert.StartsWith("<a href=x?doc=" + EncriptarSHA256.Encrypt("SETP1", "CLAVE_ENCRIPTACION_PLACEHOLDER") + "&estadoFactura=" + EncriptarSHA256.Encrypt("1", "CLAVE_ENCRIPTACION_PLACEHOLDER"), partes[8]);

        // Credit notes keep only the DIAN lookup button, and no logo means no buttons at all.
        Assert.EndsWith("cufe123|", ConstruirCuerpoMensaje.GenerarCuerpoMensaje(plantilla, Factura(), botones, "91", "logo.png", null));
        // With "." as the logo the call throws FormatException.
        Assert.Throws<FormatException>(() => ConstruirCuerpoMensaje.GenerarCuerpoMensaje(plantilla, Factura(), botones, "01", ".", null));

        // Gives the logo under RutaConfigOEmail paired with the id LogoEmpresa.png, then the
        // images the buttons name. For type 91 LogoAcuse is left out.
        string imagenes = FuncioanesCorreoComplementarias.ObtenerRutasImagenes("logo.png", botones + " LogoAcuse.png LogoBuscarDIAN.png", "91");
        Assert.StartsWith(RutaPrincipal.RutaConfigOEmail + "logo.png,LogoEmpresa.png|", imagenes);
        Assert.Contains("LogoBuscarDIAN.png,LogoBuscarDIAN.png", imagenes);
        Assert.DoesNotContain("LogoAcuse", imagenes);
        // With "." as the logo there are no images, so the result is null.
        Assert.Null(FuncioanesCorreoComplementarias.ObtenerRutasImagenes(".", botones, "01"));
    }

    [Fact]
    public void ConstruirAdjunto_DevuelveElPdfYElXmlDeSusMetadatos()
    {
        // The keywords carry the XML name that ConstruirAdjunto reads back from the PDF.
        Pdf("FE1.pdf", "(NombreXML:fv09001.xml),(DocumentoNumeroPedido:P-9)");
        RutaPrincipal.DatosConfiguracion.Clear();
        // 400 empty entries make indexes 97 and 327 valid. Index 97 holds the folder where the
        // PDFs are looked up.
        RutaPrincipal.DatosConfiguracion.AddRange(Enumerable.Repeat("", 400).ToArray());
        RutaPrincipal.DatosConfiguracion[97] = carpeta;
        RutaPrincipal.DatosConfiguracion[327] = "&|@FAD05";
        var adjunto = new ConstruirRutaArchivoAdjunto();
        // "FE1_pdf" gives folder/FE1.pdf and the XML named in its keywords, joined by a comma. FE2
        // has no file, so only its PDF path comes back. "Adjuntar XML" gives "".
        Assert.Equal(Path.Combine(carpeta, "FE1") + ".pdf," + Path.Combine(carpeta, "fv09001.xml"), adjunto.ConstruirAdjunto("Adjuntar PDF", new List<string> { "FE1_pdf" }, 0, null, null));
        Assert.Equal(Path.Combine(carpeta, "FE2") + ".pdf", adjunto.ConstruirAdjunto("Adjuntar PDF", new List<string> { "FE2" }, 0, null, null));
        Assert.Equal("", adjunto.ConstruirAdjunto("Adjuntar XML", new List<string> { "FE1" }, 0, null, null));
    }

    [Fact]
    public void InsertarYExtraerMetadata_GuardaUnaCopiaConLosMetadatos()
    {
        string pdf = Pdf("meta.pdf");
        // Returns "" on success and writes a copy with the suffix _CM next to the original.
        Assert.Equal("", AgregarMetadataPdf.InsertarMetadata(pdf, "(NombreXML:a.xml)", "Factura SETP1", "AlbeNia"));
        var metadatos = new ExtraerMetaData().ExtraerMetadata(Path.Combine(carpeta, "meta_CM.pdf"));
        // The result comes back as title, author, subject and keywords; subject and keywords both
        // hold the metadata text.
        Assert.Equal(new object[] { "Factura SETP1", "AlbeNia", "(NombreXML:a.xml)", "(NombreXML:a.xml)" }, metadatos.ToArray());
        // A missing file still returns "", and extracting from it gives an empty list.
        Assert.Equal("", AgregarMetadataPdf.InsertarMetadata(Path.Combine(carpeta, "falta.pdf"), "x", "t", "a"));
        Assert.Empty(new ExtraerMetaData().ExtraerMetadata(Path.Combine(carpeta, "falta.pdf")));
    }

    [Fact]
    public void AgregarImagen_DibujaLaImagenEnCadaPaginaYReemplazaElPdf()
    {
        string pdf = Pdf("imagen.pdf");
        string png = Path.Combine(carpeta, "sello.png");
        File.WriteAllBytes(png, Png);
        // Images are "NAME path" pairs separated by "|", and each coordinate entry starts with a
        // name. OTRA's file is missing, yet the call returns true.
        Assert.True(InsertarImagenes.AgregarImagen(pdf, "OTRA " + Path.Combine(carpeta, "falta.png") + "|SELLO " + png, new[] { "SELLO,a,b,100,200", "OTRA,a,b,1,1" }));
        // No imagen_1.pdf is left behind, so the stamped result has replaced the original file.
        Assert.False(File.Exists(Path.Combine(carpeta, "imagen_1.pdf")));
        var lector = new iTextSharp.text.pdf.PdfReader(pdf);
        // Reads the XObject resources of page 1, where an image drawn on the page is registered.
        var recursos = lector.GetPageN(1).GetAsDict(iTextSharp.text.pdf.PdfName.Resources).GetAsDict(iTextSharp.text.pdf.PdfName.Xobject);
        Assert.Contains(recursos.Keys, k => iTextSharp.text.pdf.PdfName.Image.Equals(recursos.GetAsStream(k).Get(iTextSharp.text.pdf.PdfName.Subtype)));
        lector.Close();
    }

    [Fact]
    public void AgregarCertificadoDigitalPDF_FirmaLaPrimeraPagina()
    {
        // The signature appearance comes from CertificadoDigitalPDF.ini and Certificado.png in
        // RutaConfigOMensajes, so both are written first.
        Directory.CreateDirectory(RutaPrincipal.RutaConfigOMensajes);
        File.WriteAllLines(Path.Combine(RutaPrincipal.RutaConfigOMensajes, "CertificadoDigitalPDF.ini"), new[] { "ancho=200", "alto=60", "izquierda=50", "abajo=40", "razon=Factura electronica", "lugar=Bogota" });
        File.WriteAllBytes(Path.Combine(RutaPrincipal.RutaConfigOMensajes, "Certificado.png"), Png);
        string certificado = Certificado(carpeta), origen = Pdf("origen.pdf"), destino = Path.Combine(carpeta, "firmado.pdf");

        // Returns "" on success.
        Assert.Equal("", new AgregarCertificadoDigitalPDF().AgregarCertitificadoDigitalAPDF(origen, destino, certificado, ClaveCertificado));
        var campos = new iTextSharp.text.pdf.PdfReader(destino).AcroFields;
        string firma = campos.GetSignatureNames().Single();
        var pkcs7 = campos.VerifySignature(firma);
        // Verify checks the signature against the signed bytes of the file.
        Assert.True(pkcs7.Verify());
        Assert.Equal("Factura electronica", pkcs7.Reason);
        // A wrong certificate password returns error text rather than throwing.
        Assert.NotEqual("", new AgregarCertificadoDigitalPDF().AgregarCertitificadoDigitalAPDF(origen, destino, certificado, "otra"));
    }
}
