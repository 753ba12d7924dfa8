/*
 * Exercises the electronic-invoice library against a local MariaDB. The constructor rewrites the
 * issuer's resolution rows before each test. Tags supplies a tag dictionary, and GenerateFevpDto
 * turns it into the DTO that the builders take. The builders write a "<path>_SinFirma.xml" file,
 * which the tests parse and compare with a SHA-384 key rebuilt from Cadena and Sha384. Other tests
 * cover the contingency switch file, the check digit, file names built from stored consecutives,
 * document lookups through configuration slots, payroll DTOs and code-list searches.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Security.Cryptography;
using System.Text;
using System.Xml.Linq;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC;
using AlbeNia.LibreriaC.DIAN;
using AlbeNia.LibreriaC.FEVP;
using AlbeNia.Ubl2;
using MySqlConnector;
using Xunit;
using LeerArchivosC = AlbeNia.LibreriaC.Utilidades.LeerArchivos;

namespace AlbeNia.Tests.CSharp;

/// <summary>DIAN UBL 2.1 documents of part 004 (L14), built from a tag dictionary with the issuer's resolution in MariaDB.</summary>
[Collection("DatosConfiguracion")]
public class LibreriaCFevpTests
{
    /// <summary>
    /// Issuer NIT, customer NIT, technical key, PIN and software id. The same values go into the
    /// inserted resolution rows and into the expected hashes, so a change to one must be matched in
    /// both places.
    /// </summary>
    private const string Nit = "901234561", Cliente = "800199436", Clave = "fc8eac422eba16e22ffd8c6f94b3f40a6e38162c", Pin = "75315", Software = "56f2ae4e-9812-4fad-9255-08fcfcd5ccb0";
    /// <summary>
    /// The string names no database. Callers either append "Database=..." or qualify each table
    /// with its schema.
    /// </summary>
    private const string MariaDb = "Server=127.0.0.1;Port=3306;Uid=albenia;Pwd=albenia;";
    /// <summary>
    /// Namespaces used to read UUID, UBLVersionID and InvoiceTypeCode, and the DIAN extension
    /// elements SoftwareSecurityCode and QRCode.
    /// </summary>
    private static readonly XNamespace Cbc = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2";
    private static readonly XNamespace Sts = "dian:gov:co:facturaelectronica:Structures-2-1";

    /// <summary>
    /// CallerFilePath gives the path of this source file at compile time. Two levels up from its
    /// folder is the repository root that holds 004_AlbeNiaLibreriaC, so this only works where that
    /// source tree exists.
    /// </summary>
    private static string Raiz([CallerFilePath] string archivo = "") => Path.GetFullPath(Path.Combine(Path.GetDirectoryName(archivo), "..", ".."));

    internal static void Sql(string sql, params object[] valores)
    {
        using var conexion = new MySqlConnection(MariaDb);
        conexion.Open();
        using var comando = new MySqlCommand(sql, conexion);
        // The parameter names must match the @pN placeholders that callers write in the SQL text.
        for (int i = 0; i < valores.Length; i++) comando.Parameters.AddWithValue("@p" + i, valores[i]);
        comando.ExecuteNonQuery();
    }

    /// <summary>
    /// Runs the product's own table script, so the table exists before rows are deleted or
    /// inserted.
    /// </summary>
    internal static void Esquema(string baseYTabla) => Sql(File.ReadAllText(Path.Combine(Raiz(), "004_AlbeNiaLibreriaC", "src", "Esquemas", baseYTabla + ".sql")));

    /// <summary>
    /// xUnit builds a new instance for each test, so every test starts with exactly two resolution
    /// rows for Nit: a SETP row carrying the technical key, and an NC row with an empty key. Both
    /// rows share the PIN, software id and set id.
    /// </summary>
    public LibreriaCFevpTests()
    {
        Esquema("AlbeNia_Configuracion/Resoluciones");
        // Deleting first keeps repeated runs from piling up duplicate rows for this NIT.
        Sql("DELETE FROM AlbeNia_Configuracion.Resoluciones WHERE ObligadoNit=@p0", Nit);
        Sql("INSERT INTO AlbeNia_Configuracion.Resoluciones (ObligadoNit,ResolucionNumero,ResolucionFechaInicio,ResolucionPrefijo,ResolucionClaveTecnica,ResolucionCertificado,ResolucionCertificadoClave,ResolucionPINSoftware,ResolucionIdSoftware,ResolucionCodigoPPP,ResolucionSetId) " +
            "VALUES (@p0,'18760000001','2019-01-19','SETP',@p1,'cert.p12','cc',@p2,@p3,'012','set-1'), (@p0,'9999999999','2019-08-12','NC','','cert.p12','cc',@p2,@p3,'012','set-1')", Nit, Clave, Pin, Software);
    }

    /// <summary>
    /// L makes one list for a repeated tag, such as one value per line or per tax. LL wraps one
    /// group in an outer list for tags that nest.
    /// </summary>
    private static List<string> L(params string[] s) => new(s);
    private static List<List<string>> LL(params string[] s) => new() { new List<string>(s) };

    internal static Dictionary<string, object> Tags(string nit, string tipo) => new()
    {
        ["@FAB05"] = "18760000001", ["@FAB07"] = "2019-01-19", ["@FAB08"] = "2030-01-19", ["@FAB10"] = "SETP", ["@FAB11"] = "990000000", ["@FAB12"] = "995000000", ["@FAB24"] = Software,
        ["@FAD02"] = "10", ["@FAD04"] = "2", ["@FAD05"] = "@FAD05  SETP990000002", ["@FAD09"] = "2019-06-20", ["@FAD10"] = "09:15:23-05:00", ["@FAD12"] = tipo, ["@FAD15"] = "COP",
        ["@FAH02"] = L("REC-7"), ["@FAH03"] = L("2019-06-18"),
        ["@FAJ02"] = "1", ["@FAJ06"] = "Proveedor SAS", ["@FAJ20"] = "Proveedor SAS", ["@FAJ21"] = nit, ["@FAJ24"] = "4", ["@FAJ25"] = "31", ["@FAJ40"] = "01", ["@FAJ41"] = "IVA",
        ["@FAK02"] = "1", ["@FAK06"] = "Cliente SAS", ["@FAK20"] = "Cliente SAS", ["@FAK21"] = Cliente, ["@FAK24"] = "5", ["@FAK25"] = "31", ["@FAK40"] = "01", ["@FAK41"] = "IVA",
        ["@FAS02"] = L("190.00"), ["@FAS05"] = L("1000.00"), ["@FAS07"] = L("190.00"), ["@FAS14"] = L("19.00"), ["@FAS16"] = L("01"), ["@FAS17"] = L("IVA"),
        ["@FAU02"] = "1000.00", ["@FAU04"] = "1000.00", ["@FAU06"] = "1190.00", ["@FAU14"] = "1190.00",
        ["@FAV02"] = L("1"), ["@FAV04"] = L("1"), ["@FAV05"] = L("EA"), ["@FAV06"] = L("1000.00"), ["@FAZ02"] = LL("Articulo"), ["@FBB02"] = L("1000.00"), ["@FBB04"] = L("1"), ["@FBB05"] = L("EA"),
        ["@FBG03"] = L("SETP990000001"), ["@FBG04"] = L("cufe-anterior"), ["@FBG06"] = L("2019-06-01"), ["@CBF02"] = L("SETP990000001"), ["@CBF03"] = L("2"), ["@CBF04"] = L("Anulacion"),
    };

    /// <summary>
    /// Hashes the UTF-8 bytes, then removes BitConverter's dashes and lowercases the hex. This is
    /// the form the builders write into UUID.
    /// </summary>
    private static string Sha384(string texto)
    {
        using var sha = SHA384.Create();
        return BitConverter.ToString(sha.ComputeHash(Encoding.UTF8.GetBytes(texto))).Replace("-", "").ToLowerInvariant();
    }

    /// <summary>DIAN's chain: number, date, time, totals with taxes 01/04/03, both NITs, then the technical key (CUFE) or the software PIN (CUDE), then the environment.</summary>
    private static string Cadena(string secreto, string nit = Nit) =>
        "SETP990000002" + "2019-06-20" + "09:15:23-05:00" + "1000.00" + "01190.00" + "040.00" + "030.00" + "1190.00" + nit + Cliente + secreto + "2";

    /// <summary>
    /// Gives a unique temporary path prefix. The builders append "_SinFirma.xml" to it.
    /// </summary>
    private static string Ruta() => Path.Combine(Path.GetTempPath(), "fevp_" + Guid.NewGuid().ToString("N"));

    /// <summary>
    /// One row per document kind: type code, root namespace suffix, expected schemeName, and the
    /// secret that goes into the chain. The invoice uses the technical key; the credit and debit
    /// notes use the PIN.
    /// </summary>
    [Theory]
    [InlineData("Invoice", "01", "Invoice-2", "CUFE-SHA384", Clave)]
    [InlineData("CreditNote", "91", "CreditNote-2", "CUDE-SHA384", Pin)]
    [InlineData("DebitNote", "92", "DebitNote-2", "CUDE-SHA384", Pin)]
    public void BuildFevpXmlNew_EscribeElDocumentoUblConCufeOCudeYLoLeeDeVuelta(string tipo, string codigo, string raiz, string esquema, string secreto)
    {
        string ruta = Ruta();
        // The last argument "SI" is the send flag. With it the builder writes the unsigned file.
        new BuildFevpXmlNew(tipo, Tags(Nit, codigo).GenerateFevpDto(), ruta, "SI").BuildXml();

        var xml = XDocument.Load(ruta + "_SinFirma.xml");
        Assert.Equal(XName.Get(tipo, "urn:oasis:names:specification:ubl:schema:xsd:" + raiz), xml.Root.Name);
        Assert.Equal("UBL 2.1", (string)xml.Root.Element(Cbc + "UBLVersionID"));
        // Each tax in the chain is its code followed by its amount. For example, "01" + "190.00"
        // gives "01190.00", while codes 04 and 03 carry 0.00. The chain ends with the environment
        // "2".
        string cufe = Sha384(Cadena(secreto));
        Assert.Equal(cufe, (string)xml.Root.Element(Cbc + "UUID"));
        Assert.Equal(esquema, (string)xml.Root.Element(Cbc + "UUID").Attribute("schemeName"));
        // The security code is the same for all three kinds: SHA-384 of software id + PIN +
        // document number.
        Assert.Equal(Sha384(Software + Pin + "SETP990000002"), (string)xml.Root.Descendants(Sts + "SoftwareSecurityCode").Single());
        // The QR text ends with the same key that UUID holds.
        Assert.Equal("https://catalogo-vpfe-hab.dian.gov.co/document/searchqr?documentkey=" + cufe, (string)xml.Root.Descendants(Sts + "QRCode").Single());
        // The build leaves its QR text in a static field. The label is "CUFE" for invoices and
        // "CUDE" for notes.
        Assert.Contains((tipo == "Invoice" ? "CUFE: " : "CUDE: ") + cufe, GuardarEventosProcesamiento.documentoQR);
        // DATA/Partnership is in the root namespace and carries the key and set id taken from the
        // MariaDB resolution row.
        var socio = xml.Root.Element(xml.Root.Name.Namespace + "DATA").Element(xml.Root.Name.Namespace + "Partnership");
        Assert.Equal(Clave, (string)socio.Element(xml.Root.Name.Namespace + "TechKey"));
        Assert.Equal("set-1", (string)socio.Element(xml.Root.Name.Namespace + "SetTestID"));

        // The type code selects the UBL class. For example, "91" reads back as CreditNoteType.
        var leido = LeerArchivosC.DeserializarXmlDesdeArchivo(codigo, ruta + "_SinFirma.xml");
        Assert.Equal(tipo + "Type", leido.GetType().Name);
        Assert.Equal("SETP990000002", leido.ID.Value);
        Assert.Equal(cufe, leido.UUID.Value);
        Assert.Equal(1190.00m, leido.LegalMonetaryTotal.PayableAmount.Value);
        Assert.Equal(Cliente, leido.AccountingCustomerParty.Party.PartyTaxScheme[0].CompanyID.Value);
        // The receipt date from @FAH03 survives the write and read.
        Assert.Equal("2019-06-18", leido.ReceiptDocumentReference[0].IssueDate.Value.ToString("yyyy-MM-dd"));
        File.Delete(ruta + "_SinFirma.xml");
    }

    [Fact]
    public void BuildFevpXml_EscribeLaFacturaSoloConEnvioDianSi()
    {
        string ruta = Ruta();
        // This builder takes the send flag from a configuration dictionary instead of a plain
        // string argument.
        new BuildFevpXml("Invoice", Tags(Nit, "01").GenerateFevpDto(), ruta, new Dictionary<string, string> { ["Software Enviar DIAN"] = "SI" }).BuildXml();
        var xml = XDocument.Load(ruta + "_SinFirma.xml");
        Assert.Equal(Sha384(Cadena(Clave)), (string)xml.Root.Element(Cbc + "UUID"));
        Assert.Equal("Invoice", xml.Root.Name.LocalName);

        // An issuer without a resolution row: no key, and the security code takes the configured "Software PIN".
        string otra = Ruta();
        // The constructor inserts no resolution row for NIT 901234569. The chain therefore gets an
        // empty secret, and the PIN comes from the dictionary.
        new BuildFevpXml("CreditNote", Tags("901234569", "91").GenerateFevpDto(), otra, new Dictionary<string, string> { ["Software Enviar DIAN"] = "SI", ["Software PIN"] = "11111" }).BuildXml();
        var nota = XDocument.Load(otra + "_SinFirma.xml");
        Assert.Equal(Sha384(Cadena("", "901234569")), (string)nota.Root.Element(Cbc + "UUID"));
        Assert.Equal(Sha384(Software + "11111" + "SETP990000002"), (string)nota.Root.Descendants(Sts + "SoftwareSecurityCode").Single());

        // With "NO" the builder writes nothing at that path.
        new BuildFevpXml("Invoice", Tags(Nit, "01").GenerateFevpDto(), ruta + "no", new Dictionary<string, string> { ["Software Enviar DIAN"] = "NO" }).BuildXml();
        Assert.False(File.Exists(ruta + "no_SinFirma.xml"));
    }

    [Fact]
    public void Contingencia_ForzaTipo04YLaFacturaDeContingenciaUsaElPin()
    {
        // The switch file sits in the same folder as Timer.ini, so its path is derived by
        // replacing the file name.
        string archivo = RutaPrincipal.RutaConfigOTimer.Replace("Timer.ini", "ContingenciaDian.ini");
        Directory.CreateDirectory(RutaPrincipal.RutaConfigOTimer.Replace("Timer.ini", ""));
        // Contingency is off while the file is absent. This check needs no leftover file from an
        // earlier run.
        Assert.False(new FuncionesDianComplementarias().EsContingenciaDIANFEVP());
        File.WriteAllText(archivo, "");
        try
        {
            Assert.True(new FuncionesDianComplementarias().EsContingenciaDIANFEVP());
            string ruta = Ruta();
            // The tags ask for type code "03".
            new BuildFevpXmlNew("Invoice", Tags(Nit, "03").GenerateFevpDto(), ruta, "SI").BuildXml();
            var xml = XDocument.Load(ruta + "_SinFirma.xml");
            // In contingency the code becomes "04", and the chain uses the PIN even though the
            // document is an invoice.
            Assert.Equal("04", (string)xml.Root.Element(Cbc + "InvoiceTypeCode"));
            Assert.Equal(Sha384(Cadena(Pin)), (string)xml.Root.Element(Cbc + "UUID"));
        }
        finally
        {
            // Removing the switch file in finally keeps later tests in normal mode even when an
            // assertion fails.
            File.Delete(archivo);
        }
    }

    [Fact]
    public void CalcularDigitoVerificacion_SigueElModulo11DeLaDian()
    {
        // Dots are ignored when the digit is computed.
        Assert.Equal("4", FuncionesDianComplementarias.CalcularDigitoVerificacion("800.197.268"));
        Assert.Equal("7", FuncionesDianComplementarias.CalcularDigitoVerificacion("860034313"));
        // A letter, or blank input, yields an empty string rather than an exception.
        Assert.Equal("", FuncionesDianComplementarias.CalcularDigitoVerificacion("80019726A"));
        Assert.Equal("", FuncionesDianComplementarias.CalcularDigitoVerificacion(" "));
    }

    [Fact]
    public void CalcularNombreArchivo_UsaElConsecutivoDelDocumentoEnHexadecimal()
    {
        // Consecutivo stores 9 as the last value for Nit, and Consecutivos already gives 10 to
        // another document.
        Esquema("AlbeNia_Configuracion/Consecutivo");
        Esquema("AlbeNia_Configuracion/Consecutivos");
        Sql("DELETE FROM AlbeNia_Configuracion.Consecutivos WHERE documentoNitObligado=@p0", Nit);
        Sql("REPLACE INTO AlbeNia_Configuracion.Consecutivo VALUES (@p0, '9')", Nit);
        Sql("INSERT INTO AlbeNia_Configuracion.Consecutivos (documentoNumero,documentoFecha,documentoNitObligado,documentoConsecutivoAsignado) VALUES ('OTRO','2020-01-01',@p0,'10')", Nit);
        RutaPrincipal.DatosConfiguracion.Clear();
        // Filling 400 empty slots makes index 308 addressable. Its value has the form
        // "MySQL|<connection string>".
        RutaPrincipal.DatosConfiguracion.AddRange(Enumerable.Repeat("", 400).ToArray());
        RutaPrincipal.DatosConfiguracion[308] = "MySQL|" + MariaDb + "Database=AlbeNia_Configuracion;";
        var funciones = new FuncionesDianComplementarias();
        // Expected name layout: prefix, NIT padded to ten digits, the given "000", two-digit year,
        // then the consecutive as eight hex digits.
        string anio = DateTime.Now.ToString("yy");

        // 10 is taken, so the next free consecutive is 11 (hex B); the same document keeps it.
        Assert.Equal("fv0901234561000" + anio + "0000000B", funciones.CalcularNombreArchivo(Nit + "-1", "fv", "x.txt", "000", "SETP5"));
        // The "-1" suffix on the NIT changes nothing. SETP5 finds the consecutive it was already
        // given instead of taking a new one.
        Assert.Equal("fv0901234561000" + anio + "0000000B", funciones.CalcularNombreArchivo(Nit, "fv", "x.txt", "000", "SETP5"));
        // A new document gets the next value, 12, which is hex C.
        Assert.Equal("fv0901234561000" + anio + "0000000C", funciones.CalcularNombreArchivo(Nit, "fv", "x.txt", "000", "SETP6"));
    }

    [Fact]
    public void ConsultarDatosFEVPEnBDFE_LeeElDocumentoDelTipoPedidoODeOtroTipo()
    {
        Esquema("AlbeNia_FacturaElectronica/FacturaElectronicaDetalle");
        Sql("DELETE FROM AlbeNia_FacturaElectronica.FacturaElectronicaDetalle WHERE empresaIdentificador=@p0", Nit);
        // Two rows share the number SETP5 and differ only in type, so type decides which row each
        // query returns.
        Sql("INSERT INTO AlbeNia_FacturaElectronica.FacturaElectronicaDetalle (empresaIdentificador,documentoNumero,empresaNombre,documentoTipo,clienteCorreo,documentoCUFE,documentoEstadoDIAN) VALUES " +
            "(@p0,'SETP5','Proveedor SAS','01','c@prueba.local','cufe-5','Aceptado'), (@p0,'SETP5','Proveedor SAS','91','c@prueba.local','cude-5','Rechazado')", Nit);
        RutaPrincipal.DatosConfiguracion.Clear();
        RutaPrincipal.DatosConfiguracion.AddRange(Enumerable.Repeat("", 400).ToArray());
        // Slot 301 holds "MySQL|connection|&SELECT ...". The placeholders {0}, {1} and {2} take
        // document number, issuer NIT and type.
        RutaPrincipal.DatosConfiguracion[301] = "MySQL|" + MariaDb + "Database=AlbeNia_FacturaElectronica;|&SELECT empresaIdentificador,documentoNumero,empresaNombre,documentoFecha,documentoEstado,clienteCorreo,clienteNombre,documentoTipo,ultimoAcceso,ipPeticion,motivoRechazo,estadoDelete," +
            "documentoCUFE,documentoQR,documentoEnviadoDIAN,documentoArchivoNombreXML,documentoFechaERP,documentoEstadoDIAN,documentoParametrosFirma,documentoEstadoDIANVerificacionFuncional,documentoEstadoSendGrid,documentoParametrosEnvio,documentoParametrosConsulta,documentoConfiguracionProcesamiento " +
            "FROM FacturaElectronicaDetalle WHERE documentoNumero='{0}' AND empresaIdentificador='{1}' AND documentoTipo='{2}';";
        var funciones = new FuncionesDianComplementarias();

        var factura = funciones.ConsultarDatosFEVPEnBDFE(Nit, "SETP5", "01", "x.txt");
        Assert.Equal(("Proveedor SAS", "c@prueba.local", "cufe-5", "Aceptado"), (factura["empresaNombre"], factura["clienteCorreo"], factura["documentoCUFE"], factura["documentoEstadoDIAN"]));
        // The "not this type" query skips the type-01 row and returns the 91 row.
        Assert.Equal("cude-5", funciones.ConsultarDatosFEVPEnBDFEQueNoSeaTipo(Nit, "SETP5", "01", "x.txt")["documentoCUFE"]);
        var falta = funciones.ConsultarDatosFEVPEnBDFE(Nit, "SETP9", "01", "x.txt");
        // A missing document still yields 24 keys, one for each selected column, and all of them
        // are empty.
        Assert.Equal(24, falta.Count);
        Assert.All(falta.Values, v => Assert.Equal("", v));
    }

    [Fact]
    public void GenerateNominaDto_LlenaLosCamposDeLaNomina()
    {
        // The tag and spaces are removed from "@NIE011  77", leaving "77". A list tag becomes an
        // array. A tag that is absent leaves its field null.
        var dto = new Dictionary<string, object> { ["@NIE011"] = "@NIE011  77", ["@NIE024"] = "cune-1", ["@NIE033"] = "900123", ["@NIE031"] = L("nota a", "nota b") }.GenerateNominaDto();
        Assert.Equal("77", dto.NSXConsecutivo);
        Assert.Equal("cune-1", dto.CUNE);
        Assert.Equal("900123", dto.ENIT);
        Assert.Equal(new[] { "nota a", "nota b" }, dto.Notas);
        Assert.Null(dto.NSXPrefijo);
    }

    [Fact]
    public void ListasDeValores_BuscanEnElGeneriCodeYEnLasTablasFijas()
    {
        Directory.CreateDirectory(RutaPrincipal.RutaConfigOFacturaElectronicaVPListaValores);
        // Each Row holds the code in its first Value and the name in its second. The list is
        // looked up by file name without ".gc".
        File.WriteAllText(RutaPrincipal.RutaConfigOFacturaElectronicaVPListaValores + "DepartamentosPrueba.gc",
            "<CodeList><SimpleCodeList><Row><Value><SimpleValue>05</SimpleValue></Value><Value><SimpleValue>Antioquia</SimpleValue></Value></Row>" +
            "<Row><Value><SimpleValue>08</SimpleValue></Value><Value><SimpleValue>Atlántico</SimpleValue></Value></Row></SimpleCodeList></CodeList>");
        var libreria = new BuscarLibreriaDIANGeneriCode();
        Assert.Equal("Atlántico", libreria.BuscarEnLibreriaPorID("DepartamentosPrueba", "08"));
        // Matching by value ignores case and accents, so "ATLANTICO" finds "Atlántico".
        Assert.Equal("08", libreria.BuscarEnLibreriaPorValor("DepartamentosPrueba", "ATLANTICO"));
        // Searches column 1 for the partial text "Anti" and returns column 0 of the matching row.
        Assert.Equal("05", libreria.BuscarEnLibreriaParcial("DepartamentosPrueba", "Anti", 1, 0));
        // A list file that does not exist gives null, not an exception.
        Assert.Null(libreria.BuscarEnLibreriaPorID("NoExiste", "08"));
        Assert.Equal("Antioquia", ListaValores.GetDepartamento("05"));
        // Codes are not padded, so "5" does not match "05".
        Assert.Equal("", ListaValores.GetDepartamento("5"));
        Assert.Equal("Bogotá, D.C.", ListaValores.GetMunicipioDs("11001"));
    }
}
