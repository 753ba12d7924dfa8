/*
 * Tests the DMS download processes by calling Program.Main with a process name and the path of a
 * one-line config file. The "DMS" collection fixture runs a local SOAP server over a shared temp
 * data folder. Each test seeds that folder with serialized documents under its NIT (Publicar) and,
 * where needed, adds FacturaElectronicaDetalle rows (Detalle). It then checks three things: files
 * written under its own entrada folder, the state XML found under Estados, and the id files kept
 * under the MSAWS config root. All tests in the collection share the data folder, so each one uses
 * its own NIT and document ids.
 */
using System;
using System.IO;
using System.Linq;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using AlbeNia.Libreria;
using AlbeNia.MSAWS;
using Xunit;
using WS = AlbeNia.WebServices;

namespace AlbeNia.Tests.CSharp;

// Every test that needs the DMS stand-in on 127.0.0.1:18508 belongs to this collection.
[CollectionDefinition("DMS")]
public class ColeccionDMS : ICollectionFixture<ServidorDMSFixture> { }

/// <summary>The DMS web-service processes of AlbeNia.MSAWS, run through Program.</summary>
[Collection("DMS")]
public class MSAWSDmsTests
{
    /// <summary>
    /// Namespace of the IdEstado and Notas elements in the state files. It is the same namespace
    /// Publicar gives XmlSerializer.
    /// </summary>
    private static readonly XNamespace tns = "http://tempuri.org/";
    /// <summary>
    /// The fixture's data folder. Documents are published here by NIT, and states are read back
    /// from its Estados subfolder.
    /// </summary>
    private readonly string datos;
    /// <summary>
    /// xUnit builds a new instance for every test, so each test gets its own fresh output folder,
    /// and its Originales and Temp contents stay separate from other tests.
    /// </summary>
    private readonly string entrada = Path.Combine(Path.GetTempPath(), "albenia_msaws_dms_" + Guid.NewGuid().ToString("N"));
    public MSAWSDmsTests(ServidorDMSFixture f) => datos = f.Datos;

    /// <summary>
    /// Writes the document to datos/nit/id.xml. The serializer depends on whether T itself (not a
    /// base type, since false is passed) carries DataContractAttribute; otherwise XmlSerializer is
    /// used with the tempuri default namespace.
    /// </summary>
    private void Publicar<T>(string nit, int id, T documento)
    {
        string ruta = Path.Combine(datos, nit, id + ".xml");
        Directory.CreateDirectory(Path.GetDirectoryName(ruta));
        // File.Create truncates an existing file, so publishing the same id again replaces the
        // document.
        using var archivo = File.Create(ruta);
        if (typeof(T).IsDefined(typeof(DataContractAttribute), false)) new DataContractSerializer(typeof(T)).WriteObject(archivo, documento);
        else new XmlSerializer(typeof(T), "http://tempuri.org/").Serialize(archivo, documento);
    }

    /// <summary>
    /// Returns the state and notes recorded for a document id. The (int) cast throws if IdEstado is
    /// absent, while (string) gives null for a missing Notas; the pending cases expect an empty
    /// Notas element.
    /// </summary>
    private (int estado, string notas) Estado(int id)
    {
        XElement e = XElement.Load(Path.Combine(datos, "Estados", id + ".xml"));
        return ((int)e.Element(tns + "IdEstado"), (string)e.Element(tns + "Notas"));
    }

    /// <summary>
    /// Overwrites entrada/config.txt with one line, for example
    /// "900710001|&lt;entrada&gt;|Produccion", and returns its path for Program.Main's second
    /// argument.
    /// </summary>
    private string Configuracion(string linea)
    {
        Directory.CreateDirectory(entrada);
        string ruta = Path.Combine(entrada, "config.txt");
        File.WriteAllText(ruta, linea);
        return ruta;
    }

    /// <summary>
    /// Per-NIT id folder under the MSAWS config root. Backslashes in the root are turned into
    /// slashes before combining; for example Ids("DMS", nit) is where FE7104.txt is expected.
    /// </summary>
    private static string Ids(string carpeta, string nit) => Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS.Replace('\\', '/'), carpeta, nit);

    /// <summary>
    /// Adds a detail row whose documentoNumero is prefix plus id, such as "FE7101", with
    /// documentoTipo '01'. Esquema is called before the statement, and REPLACE INTO overwrites any
    /// row colliding on a unique key, so reruns do not fail on duplicates.
    /// </summary>
    private static void Detalle(string nit, string numero, string estadoDian, string cufe, string sendGrid = "")
    {
        BaseMSAWS.Esquema("AlbeNia_FacturaElectronica/FacturaElectronicaDetalle");
        BaseMSAWS.Ejecutar("REPLACE INTO AlbeNia_FacturaElectronica.FacturaElectronicaDetalle (empresaIdentificador, documentoNumero, documentoTipo, documentoEstadoDIAN, documentoCUFE, documentoEstadoSendGrid, documentoEstadoDIANVerificacionFuncional) VALUES (@p0, @p1, '01', @p2, @p3, @p4, 'regla FAD06')",
            nit, numero, estadoDian, cufe, sendGrid);
    }

    /// <summary>
    /// Maps detail rows to reported states: processed without SendGrid gives 2, processed with
    /// "delivered" gives 3, "Documento Rechazado" gives 4, and no row gives 1. In each reported
    /// case the CUFE goes into the notes.
    /// </summary>
    [Fact]
    public void OperacionesWSDMSDescargaYReportaElEstadoDian()
    {
        const string nit = "900710001";
        Publicar(nit, 7101, new WS.DMS.Documento { Id = 7101, Autorizacion = new WS.DMS.Autorizacion { Prefijo = "FE" } });
        Publicar(nit, 7102, new WS.DMS.Documento { Id = 7102, Autorizacion = new WS.DMS.Autorizacion { Prefijo = "FE" } });
        Publicar(nit, 7103, new WS.DMS.Documento { Id = 7103, Autorizacion = new WS.DMS.Autorizacion { Prefijo = "FE" } });
        Publicar(nit, 7104, new WS.DMS.Documento { Id = 7104, Autorizacion = new WS.DMS.Autorizacion { Prefijo = "FE" } });
        Detalle(nit, "FE7101", "Procesado Correctamente.", "cufe7101");
        Detalle(nit, "FE7102", "Procesado Correctamente.", "cufe7102", "delivered");
        Detalle(nit, "FE7103", "Documento Rechazado", "cufe7103");

        // Exit code 0 is required. The third config field is "Produccion".
        Assert.Equal(0, Program.Main(new[] { "OperacionesWSDMS", Configuracion(nit + "|" + entrada + "|Produccion") }));

        // All four originals are saved whatever their DIAN state, and the Temp working folder is
        // left empty.
        Assert.Equal(4, Directory.GetFiles(Path.Combine(entrada, "Originales"), "FE71*.xml").Length);
        Assert.Empty(Directory.GetFiles(Path.Combine(entrada, "Temp")));
        Assert.Equal((2, "cufe7101"), Estado(7101));
        Assert.Equal((3, "cufe7102"), Estado(7102));
        Assert.Equal((4, "cufe7103"), Estado(7103));
        // Without a row in FacturaElectronicaDetalle the document stays pending at state 1.
        Assert.Equal((1, ""), Estado(7104));
        // Only the document still pending leaves an id file behind.
        Assert.Equal(new[] { "FE7104.txt" }, Directory.GetFiles(Ids("DMS", nit)).Select(Path.GetFileName));
    }

    [Fact]
    public void OperacionesWSDMSFallaConUnaLineaSinSeparador()
    {
        // A config line without a '|' separator makes Main throw instead of returning an exit
        // code.
        Assert.Throws<ArgumentException>(() => Program.Main(new[] { "OperacionesWSDMS", Configuracion("900710009") }));
    }

    [Fact]
    public void OperacionesWSDMSWeldeTroSoloDescarga()
    {
        const string nit = "900710002";
        // Even with a processed detail row, this process only downloads. The state stays 1, the
        // original is named with a suffix after "FW7201-", and the id file holds the document Id.
        Publicar(nit, 7201, new WS.DMSWeldetroFE.Documento { Id = 7201, Autorizacion = new WS.DMSWeldetroFE.Autorizacion { Prefijo = "FW" } });
        Detalle(nit, "FW7201", "Procesado Correctamente.", "cufe7201");

        Assert.Equal(0, Program.Main(new[] { "OperacionesWSDMSWeldeTro", Configuracion(nit + "|" + entrada + "|Produccion") }));

        Assert.Single(Directory.GetFiles(Path.Combine(entrada, "Originales"), "FW7201-*.xml"));
        Assert.Equal((1, ""), Estado(7201));
        Assert.Equal("7201", File.ReadAllText(Path.Combine(Ids("DMS", nit), "FW7201.txt")));
    }

    [Fact]
    public void OperacionesWSDMSCalrifenSoloDescarga()
    {
        const string nit = "900710003";
        Publicar(nit, 7301, new WS.DMSCalrifenFE.Documento { Id = 7301, Autorizacion = new WS.DMSCalrifenFE.Autorizacion { Prefijo = "FC" } });

        // This config line has only NIT and folder, with no third field.
        Assert.Equal(0, Program.Main(new[] { "OperacionesWSDMSCalrifen", Configuracion(nit + "|" + entrada) }));

        string xml = Assert.Single(Directory.GetFiles(Path.Combine(entrada, "Originales"), "FC7301-*.xml"));
        Assert.Contains("7301", File.ReadAllText(xml));
        Assert.Equal((1, ""), Estado(7301));
        Assert.Equal("7301", File.ReadAllText(Path.Combine(Ids("DMS", nit), "FC7301.txt")));
    }

    [Fact]
    public void OperacionesWSDMSIxreraDSSeparaDocumentosSoporteYOmiteLosSinNumero()
    {
        const string nit = "900710004";
        // The first document has Numero 41, so it is kept. The second has Numero 0 and is skipped,
        // so no state file is ever written for it.
        Publicar(nit, 7401, new WS.DMSIxreraDS.Documento { Id = 7401, Cabecera = new WS.DMSIxreraDS.Cabecera { Numero = 41, Tipo = "DS", IdDocumento = 74010, TipoTransaccion = "7" } });
        Publicar(nit, 7402, new WS.DMSIxreraDS.Documento { Id = 7402, Cabecera = new WS.DMSIxreraDS.Cabecera { Numero = 0, Tipo = "DS" } });

        Assert.Equal(0, Program.Main(new[] { "OperacionesWSDMSIxreraDS", Configuracion(nit + "|" + entrada + "|Produccion") }));

        // Support documents go to OriginalesDS, named by Tipo plus Numero. The id file under
        // DMSEmpresa holds Cabecera.IdDocumento (74010), not Id.
        Assert.Single(Directory.GetFiles(Path.Combine(entrada, "OriginalesDS"), "DS41-*.xml"));
        Assert.Equal("74010", File.ReadAllText(Path.Combine(Ids("DMSEmpresa", nit), "DS41.txt")));
        Assert.Equal((1, ""), Estado(7401));
        Assert.False(File.Exists(Path.Combine(datos, "Estados", "7402.xml")));
    }

    // The customer database of ElroVan is SQL Server (svrsql.example, not available here): those
    // updates only reach the provider, and the DMS side still runs to the end.
    [Fact]
    public void OperacionesWSElroVanDescargaYReportaConElIdDelDocumento()
    {
        const string nit = "900710005";
        // The detail row is found by Tipo plus Numero ("FV51"). The state is reported against
        // IdDocumento 75010, while Id 7501 stays at 1. Here "delivered" still yields state 2, not
        // 3, and no id file is left.
        Publicar(nit, 7501, new WS.ElroVan.Documento { Id = 7501, Cabecera = new WS.ElroVan.Cabecera { Numero = 51, Tipo = "FV", IdDocumento = 75010 } });
        Detalle(nit, "FV51", "Procesado Correctamente.", "cufe7501", "delivered");

        Assert.Equal(0, Program.Main(new[] { "OperacionesWSElroVan", Configuracion(nit + "|" + entrada + "|Produccion") }));

        Assert.Single(Directory.GetFiles(Path.Combine(entrada, "Originales"), "FV51-*.xml"));
        Assert.Equal((1, ""), Estado(7501));
        Assert.Equal((2, "cufe7501"), Estado(75010));
        Assert.Empty(Directory.GetFiles(Ids("ElroVan", nit)));
    }

    [Fact]
    public void OperacionesWSDMSIxreraNominaParteElXmlDelMesAnteriorUnaVezAlDia()
    {
        const string nit = "811043174";
        // The payroll file is looked up for the previous month, named year-month-1.xml.
        DateTime mes = DateTime.Now.AddMonths(-1);
        Directory.CreateDirectory(Path.Combine(datos, "Nomina", nit));
        File.WriteAllText(Path.Combine(datos, "Nomina", nit, $"{mes.Year}-{mes.Month:00}-1.xml"),
            "<NominaIndividual>\n<Numero>NE1</Numero>\n</NominaIndividual>\n<NominaIndividual>\n<Numero>NE2</Numero>\n</NominaIndividual>\n");
        // The fifth ini field is set to today's day of the month, so today's date matches it.
        File.WriteAllText(Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, "WebServiceDMSIxreraNomina.ini"), $"{nit}|Ixrera|NE|x|{DateTime.Now.Day}|102");
        // The file is deleted first, so its presence at the end shows this test's runs created it.
        File.Delete(Path.Combine(Ids("DMSIxreraNomina", nit), "ArchivoValidacion.txt"));
        string config = Configuracion(nit + "|" + entrada);

        Assert.Equal(0, Program.Main(new[] { "OperacionesWSDMSIxreraNomina", config }));
        Assert.Equal(0, Program.Main(new[] { "OperacionesWSDMSIxreraNomina", config }));

        // The source holds two NominaIndividual elements. After two runs there are exactly two
        // files, and the one sorting second holds NE2.
        string[] nominas = Directory.GetFiles(Path.Combine(entrada, "Originales"), $"nomina_{nit}_*.xml").OrderBy(a => a).ToArray();
        Assert.Equal(2, nominas.Length);
        Assert.Contains("NE2", File.ReadAllText(nominas[1]));
        Assert.True(File.Exists(Path.Combine(Ids("DMSIxreraNomina", nit), "ArchivoValidacion.txt")));
    }
}
