/*
 * Defines the fixture that starts the local SOAP server on port 18508 over a temp data folder, and
 * tests the generated clients directly against it. GetDocumentos returns the files saved under a
 * NIT's folder. SetDocumento leads to Estados/id.xml with IdEstado and Notas. GetAdjuntos returns
 * files under Adjuntos/id. The payroll clients return the text of Nomina/nit/year-month-n.xml.
 */
using System;
using System.IO;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using DMSSoapServer;
using Xunit;
using WS = AlbeNia.WebServices;

namespace AlbeNia.Tests.CSharp;

// The clients take their endpoints from app.config (http://127.0.0.1:18508/DMSService.asmx).
public sealed class ServidorDMSFixture : IDisposable
{
    /// <summary>
    /// Unique per fixture instance; created in the constructor before the server starts reading
    /// from it.
    /// </summary>
    public string Datos { get; } = Path.Combine(Path.GetTempPath(), "albenia_dms_" + Guid.NewGuid().ToString("N"));
    private readonly ServidorDMS servidor = new ServidorDMS();
    /// <summary>
    /// xUnit creates this once for the "DMS" collection, so both test classes talk to the same
    /// server and folder.
    /// </summary>
    public ServidorDMSFixture() { Directory.CreateDirectory(Datos); servidor.Start(18508, Datos); }
    /// <summary>
    /// Stops the server; the data folder is not removed.
    /// </summary>
    public void Dispose() => servidor.Stop();
}

[Collection("DMS")]
public class WebServicesTests
{
    private readonly string datos;
    public WebServicesTests(ServidorDMSFixture f) => datos = f.Datos;

    /// <summary>
    /// Same layout and serializer choice as Publicar in the MSAWS tests.
    /// </summary>
    private void Guardar<T>(string nit, int id, T documento)
    {
        string ruta = Path.Combine(datos, nit, id + ".xml");
        Directory.CreateDirectory(Path.GetDirectoryName(ruta));
        using var archivo = File.Create(ruta);
        if (typeof(T).IsDefined(typeof(DataContractAttribute), false)) new DataContractSerializer(typeof(T)).WriteObject(archivo, documento);
        else new XmlSerializer(typeof(T), "http://tempuri.org/").Serialize(archivo, documento);
    }

    /// <summary>
    /// Asserts state 2 was recorded with the given notes.
    /// </summary>
    private void EstadoRegistrado(int id, string notas)
    {
        XElement estado = XElement.Load(Path.Combine(datos, "Estados", id + ".xml"));
        Assert.Equal("2", (string)estado.Element(XName.Get("IdEstado", "http://tempuri.org/")));
        Assert.Equal(notas, (string)estado.Element(XName.Get("Notas", "http://tempuri.org/")));
    }

    [Fact]
    public void ClientesDeFacturacionTraenLosDocumentosDelNitYRegistranElEstado()
    {
        Guardar("901", 11, new WS.DMS.Documento { Id = 11, Autorizacion = new WS.DMS.Autorizacion { Prefijo = "FA" } });
        Guardar("902", 12, new WS.DMSCalrifenFE.Documento { Id = 12, Autorizacion = new WS.DMSCalrifenFE.Autorizacion { Prefijo = "FB" } });
        Guardar("903", 13, new WS.DMSIxreraDS.Documento { Id = 13, Autorizacion = new WS.DMSIxreraDS.Autorizacion { Prefijo = "FC" } });
        Guardar("904", 14, new WS.DMSWeldetroFE.Documento { Id = 14, Autorizacion = new WS.DMSWeldetroFE.Autorizacion { Prefijo = "FD" } });
        Guardar("905", 15, new WS.ElroVan.Documento { Id = 15, Cabecera = new WS.ElroVan.Cabecera { Numero = 77, Tipo = "FV" } });
        // A document without Cabecera must still be returned, in order after id 15.
        Guardar("905", 16, new WS.ElroVan.Documento { Id = 16 });
        DateTime ahora = DateTime.Now;

        using (var c = new WS.DMS.DMSServiceFacturacionVersion21SoapClient())
        {
            var d = Assert.Single(c.GetDocumentos("901"));
            Assert.Equal((11, "FA"), (d.Id, d.Autorizacion.Prefijo));
            c.SetDocumento(11, 2, ahora, "cufe11");
        }
        using (var c = new WS.DMSCalrifenFE.DMSServiceFacturacionVersion21SoapClient())
        {
            var d = Assert.Single(c.GetDocumentos("902"));
            Assert.Equal((12, "FB"), (d.Id, d.Autorizacion.Prefijo));
            c.SetDocumento(12, 2, ahora, "cufe12");
        }
        using (var c = new WS.DMSIxreraDS.DMSServiceFacturacionVersion21SoapClient())
        {
            var d = Assert.Single(c.GetDocumentos("903"));
            Assert.Equal((13, "FC"), (d.Id, d.Autorizacion.Prefijo));
            c.SetDocumento(13, 2, ahora, "cufe13");
        }
        using (var c = new WS.DMSWeldetroFE.DMSServiceFacturacionVersion21SoapClient())
        {
            var d = Assert.Single(c.GetDocumentos("904"));
            Assert.Equal((14, "FD"), (d.Id, d.Autorizacion.Prefijo));
            c.SetDocumento(14, 2, ahora, "cufe14");
            // An unknown NIT gives an empty array, not null.
            Assert.Empty(c.GetDocumentos("999"));
        }
        using (var c = new WS.ElroVan.DMSServiceFacturacionVersion21SoapClient())
        {
            var docs = c.GetDocumentos("905");
            Assert.Equal(new[] { 15, 16 }, Array.ConvertAll(docs, d => d.Id));
            Assert.Equal((77, "FV"), (docs[0].Cabecera.Numero, docs[0].Cabecera.Tipo));
            c.SetDocumento(15, 2, ahora, "cufe15");

            // The attachment file name is split into name and extension, IdDocumento comes back as
            // a string, and the bytes must match exactly.
            Directory.CreateDirectory(Path.Combine(datos, "Adjuntos", "15"));
            File.WriteAllBytes(Path.Combine(datos, "Adjuntos", "15", "soporte.pdf"), new byte[] { 37, 80, 68, 70 });
            var adjunto = Assert.Single(c.GetAdjuntos(15).Adjuntos);
            Assert.Equal(("15", "soporte", "pdf"), (adjunto.IdDocumento, adjunto.AdjuntoNombre, adjunto.AdjuntoExtension));
            Assert.Equal(new byte[] { 37, 80, 68, 70 }, adjunto.AdjuntoContenido);
        }
        // Every client's SetDocumento call must have left state 2 with its own CUFE as notes.
        for (int id = 11; id <= 15; id++) EstadoRegistrado(id, "cufe" + id);
    }

    [Fact]
    public void ClientesDeNominaTraenElXmlDelPeriodo()
    {
        string xml = "<NominaIndividual><Numero>NE1</Numero></NominaIndividual>\n<NominaIndividual><Numero>NE2</Numero></NominaIndividual>";
        Directory.CreateDirectory(Path.Combine(datos, "Nomina", "811043174"));
        // The last number in the file name corresponds to the fourth argument of
        // GetDocumentosXmlV8.
        File.WriteAllText(Path.Combine(datos, "Nomina", "811043174", "2024-03-1.xml"), xml);

        using (var c = new WS.DMSIxreraNominaNE.DMSServiceNominaElectronicaVersion10SoapClient())
        {
            Assert.Equal(xml, c.GetDocumentosXmlV8("811043174", 2024, 3, 1).ToString());
            // A period with no file returns an empty string. The Ralsaro client reads the same
            // data.
            Assert.Equal("", c.GetDocumentosXmlV8("811043174", 2024, 4, 1).ToString());
        }
        using (var c = new WS.DMSRalsaroNominaNE.DMSServiceNominaElectronicaVersion10SoapClient())
            Assert.Equal(xml, c.GetDocumentosXmlV8("811043174", 2024, 3, 1).ToString());
    }
}
