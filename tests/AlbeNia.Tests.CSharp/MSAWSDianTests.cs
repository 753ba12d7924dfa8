/*
 * Runs AlbeNia.MSAWS processes end to end through Program.Main, then checks the database rows,
 * files and Entorno.Api.Solicitudes entries they leave behind. Each call passes a process name and
 * usually a configuration file path. Helpers build the inputs: MariaDB tables from the schema
 * scripts beside 004_AlbeNiaLibreriaC, SQLite Procesos rows with 361 positional columns, XML and
 * PDF files under a per-instance temporary folder, and key=value configuration files. Dispose
 * restores RutaPrincipal.ConexionProcesosSQlite and deletes the rows added to the default Procesos
 * db, but leaves the temporary folder on disk.
 */
using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using AlbeNia.BaseDatos;
using AlbeNia.Libreria;
using AlbeNia.MSAWS;
using iTextSharp.text;
using iTextSharp.text.pdf;
using MySqlConnector;
using Xunit;

namespace AlbeNia.Tests.CSharp;

/// <summary>
/// The DIAN processes of AlbeNia.MSAWS (through the NRA API stand-in Entorno.Api), run through Program
/// against MariaDB, SQLite Procesos/Parametros files and folders made here.
/// </summary>
[Collection("DatosConfiguracion")]
public class MSAWSDianTests : IDisposable
{
    /// <summary>
    /// No database is named, so every statement run through Ejecutar and Valor qualifies its
    /// tables, as in AlbeNia_FacturaElectronica.FacturaElectronicaDetalle.
    /// </summary>
    private const string MariaDB = "Server=127.0.0.1;Uid=albenia;Pwd=albenia;";
    /// <summary>
    /// Written as "provider|connection string" for the CadenaConexion keys. The part after '|' is
    /// split off and reused on its own in NominaConsultaHabilitacion.ini.
    /// </summary>
    private const string FE = "MySQL|Server=127.0.0.1;Database=AlbeNia_FacturaElectronica;Uid=albenia;Pwd=albenia;";
    /// <summary>
    /// xUnit builds a new instance for each test, so each test gets its own folder and its fixed
    /// names such as Procesos.db never collide across tests.
    /// </summary>
    private readonly string carpeta = Path.Combine(Path.GetTempPath(), "albenia_dian_" + Guid.NewGuid().ToString("N"));
    /// <summary>
    /// Holds only the names inserted into the default Procesos db, so that Dispose can delete them.
    /// Rows written to a Procesos.db under carpeta are not tracked.
    /// </summary>
    private readonly List<string> procesos = new();
    /// <summary>
    /// Captured before any test can redirect the static; EmpresaNrw replaces it. Proceso also
    /// compares against this value to decide whether a row needs cleanup.
    /// </summary>
    private readonly string procesosOriginal = RutaPrincipal.ConexionProcesosSQlite;

    public MSAWSDianTests() => Directory.CreateDirectory(carpeta);

    public void Dispose()
    {
        // The class shares the "DatosConfiguracion" collection, so its tests run one at a time.
        // Restoring the static here keeps a redirection from leaking into the next test.
        RutaPrincipal.ConexionProcesosSQlite = procesosOriginal;
        foreach (string nombre in procesos)
            Sqlite(procesosOriginal, "DELETE FROM Procesos WHERE nombreProceso = @p0", nombre);
    }

    private static int Ejecutar(string sql, params object[] valores)
    {
        using var conexion = new MySqlConnection(MariaDB);
        conexion.Open();
        using var comando = new MySqlCommand(sql, conexion);
        for (int i = 0; i < valores.Length; i++) comando.Parameters.AddWithValue("@p" + i, valores[i]);
        return comando.ExecuteNonQuery();
    }

    /// <summary>
    /// Binds parameters the same way as Ejecutar and returns the first column of the first row.
    /// Callers pass the result through Convert, so a missing row becomes 0 or "".
    /// </summary>
    private static object Valor(string sql, params object[] valores)
    {
        using var conexion = new MySqlConnection(MariaDB);
        conexion.Open();
        using var comando = new MySqlCommand(sql, conexion);
        for (int i = 0; i < valores.Length; i++) comando.Parameters.AddWithValue("@p" + i, valores[i]);
        return comando.ExecuteScalar();
    }

    /// <summary>Creates a table from the schema file that ships with 004 (Esquemas/&lt;Base&gt;/&lt;Tabla&gt;.sql).</summary>
    private static void Esquema(string baseYTabla)
    {
        // The search starts at the test output folder. The loop then climbs through parent folders
        // until one of them contains 004_AlbeNiaLibreriaC.
        string raiz = AppDomain.CurrentDomain.BaseDirectory;
        while (!Directory.Exists(Path.Combine(raiz, "004_AlbeNiaLibreriaC"))) raiz = Path.GetDirectoryName(raiz);
        Ejecutar(File.ReadAllText(Path.Combine(raiz, "004_AlbeNiaLibreriaC", "src", "Esquemas", baseYTabla + ".sql")));
    }

    private static void Sqlite(string cadena, string sql, params object[] valores)
    {
        // Only the opened connection sees the rewritten string. Proceso still compares the
        // untouched string with procesosOriginal.
        using var conexion = new SQLiteConnection(QuitarCaracteresBD.QuitarCaracteresBS(cadena).Replace('\\', '/'));
        conexion.Open();
        using var comando = new SQLiteCommand(sql, conexion);
        for (int i = 0; i < valores.Length; i++) comando.Parameters.AddWithValue("@p" + i, valores[i]);
        comando.ExecuteNonQuery();
    }

    /// <summary>One Procesos row (column N = valores[N]) in the Procesos db of the given connection.</summary>
    private void Proceso(string nombre, Dictionary<int, string> valores, string cadena = null)
    {
        // Defaults to the current static value, which points into carpeta after EmpresaNrw has
        // run.
        cadena ??= RutaPrincipal.ConexionProcesosSQlite;
        Directory.CreateDirectory(RutaPrincipal.RutaConfig);
        // Runs Config/Procesos.sql from the test output folder on every call, before the delete
        // and insert below that use its Procesos table.
        new EjecutarInsertSql().SeleccionarInsert(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Config", "Procesos.sql")), cadena);
        // Deleting first makes the helper repeatable: a row with the same nombreProceso left by an
        // earlier run is replaced, not duplicated.
        Sqlite(cadena, "DELETE FROM Procesos WHERE nombreProceso = @p0", nombre);
        // The statement has 361 parameters, @p0 to @p360. Column 0 takes the name, and column N
        // takes valores[N] or "" when the key is absent. For example, { [1]="True", [351]="FEVP" }
        // fills two columns and leaves the other 358 empty.
        Sqlite(cadena, "INSERT INTO Procesos VALUES (" + string.Join(",", Enumerable.Range(0, 361).Select(i => "@p" + i)) + ")",
            Enumerable.Range(0, 361).Select(i => (object)(i == 0 ? nombre : valores.TryGetValue(i, out string v) ? v : "")).ToArray());
        // Rows are registered for cleanup only when they were written to the default db. The
        // comparison is exact, so a different string that names the same file is not tracked.
        if (cadena == procesosOriginal) procesos.Add(nombre);
    }

    /// <summary>A Procesos db of this test that configO\MSAWS\RutaSQLiteProcesos.ini points at, with one row.</summary>
    private void ProcesoPropio(string nombre, Dictionary<int, string> valores)
    {
        // Always uses the same file name, so ProcesoPropio and ProcesosResoluciones in one test
        // write into one shared db.
        string db = Path.Combine(carpeta, "Procesos.db");
        Proceso(nombre, valores, string.Format(RutaPrincipal.CadenaConexionSQlite, db));
        // The ini receives the plain file path, not a connection string. RutaConfigOConfigMSAWS is
        // concatenated directly, so it must end with a separator. Dispose does not remove this
        // file; each test that relies on it writes it again.
        File.WriteAllText(RutaPrincipal.RutaConfigOConfigMSAWS + "RutaSQLiteProcesos.ini", db);
    }

    /// <summary>A one-page PDF whose Keywords carry the metadata text "(Clave:valor),(…)".</summary>
    private static string Pdf(string ruta, string keywords)
    {
        Directory.CreateDirectory(Path.GetDirectoryName(ruta));
        using var salida = File.Create(ruta);
        var documento = new Document();
        // The writer must be bound to the document before Open so that the pages are written to
        // the stream.
        PdfWriter.GetInstance(documento, salida);
        // iTextSharp takes metadata only before Open, so the keywords have to be added at this
        // point.
        documento.AddKeywords(keywords);
        documento.Open();
        // A paragraph is added because iTextSharp refuses to close a document that has no pages.
        documento.Add(new Paragraph(Path.GetFileName(ruta)));
        documento.Close();
        return ruta;
    }

    /// <summary>
    /// A minimal UBL Invoice with only an ID, a CUFE UUID and the supplier CompanyID. The CUFE
    /// passed in, such as "cufeSETP960001", is the text the tests later look for in the
    /// AttachedDocument.
    /// </summary>
    private static string Factura(string numero, string nit, string cufe) =>
        "<Invoice xmlns=\"urn:oasis:names:specification:ubl:schema:xsd:Invoice-2\" xmlns:cbc=\"urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2\" xmlns:cac=\"urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2\">" +
        $"<cbc:ID>{numero}</cbc:ID><cbc:UUID schemeName=\"CUFE-SHA384\">{cufe}</cbc:UUID><cac:AccountingSupplierParty><cac:Party><cac:PartyTaxScheme><cbc:CompanyID>{nit}</cbc:CompanyID></cac:PartyTaxScheme></cac:Party></cac:AccountingSupplierParty></Invoice>";

    private string Configuracion(params string[] lineas)
    {
        // A Guid in each file name lets one test write several configuration files. Each argument
        // becomes one line.
        string ruta = Path.Combine(carpeta, "config" + Guid.NewGuid().ToString("N") + ".txt");
        File.WriteAllLines(ruta, lineas);
        return ruta;
    }

    // ---------------------------------------------------------------- EnvioXML_DIAN_API

    private string ConfiguracionFevp(string nit) => Configuracion(
        $"SentenciaSQLDocumentos=SELECT * FROM FacturaElectronicaDetalle WHERE empresaIdentificador = '{nit}' AND documentoEstado = 1",
        $"sentenciaSQLDocumentoEstado3=SELECT * FROM FacturaElectronicaDetalle WHERE empresaIdentificador = '{nit}' AND documentoEstado IN (3, 4)",
        "", "", "CadenaConexion=" + FE,
        "SentenciaSQLActualizarEstado=UPDATE FacturaElectronicaDetalle SET documentoEstado = @parametro4 WHERE empresaIdentificador = @parametro1 AND documentoNumero = @parametro2 AND documentoTipo = @parametro3",
        "", "EnviarParalelo=False", "CadenaConexionLog=" + FE);

    /// <summary>An invoice row in state <paramref name="estado"/> whose signed XML is carpeta/PDF/fv&lt;numero&gt;.xml.</summary>
    private string DocumentoFevp(string nit, string numero, int estado, string proceso, string verificacion = "")
    {
        // Runs on every call, so the table exists before the first REPLACE.
        Esquema("AlbeNia_FacturaElectronica/FacturaElectronicaDetalle");
        // The XML lives in carpeta/PDF. The .log marker and the generated ad<numero>.xml end up in
        // the same folder.
        string xml = Path.Combine(carpeta, "PDF", "fv" + numero + ".xml");
        Directory.CreateDirectory(Path.GetDirectoryName(xml));
        File.WriteAllText(xml, Factura(numero, nit, "cufe" + numero));
        // documentoArchivoNombreXML stores the name without its extension.
        // documentoParametrosEnvio stores "firmar -x" followed by the quoted XML path.
        // documentoConfiguracionProcesamiento names the Procesos row whose columns 97 and 240 give
        // the publishing folders.
        Ejecutar("REPLACE INTO AlbeNia_FacturaElectronica.FacturaElectronicaDetalle (empresaIdentificador, documentoNumero, documentoTipo, empresaNombre, documentoFecha, documentoEstado, ultimoAcceso, documentoArchivoNombreXML, documentoEstadoDIANVerificacionFuncional, documentoParametrosEnvio, documentoConfiguracionProcesamiento) VALUES (@p0, @p1, '01', 'Empresa Dian', NOW(), @p2, NOW(), @p3, @p4, @p5, @p6)",
            nit, numero, estado, "fv" + numero, verificacion, "firmar -x \"" + xml + "\"", proceso);
        return xml;
    }

    /// <summary>
    /// Convert.ToInt32 turns a null scalar into 0, so a missing row and a real state 0 read the
    /// same.
    /// </summary>
    private static int EstadoFevp(string nit, string numero) =>
        Convert.ToInt32(Valor("SELECT documentoEstado FROM AlbeNia_FacturaElectronica.FacturaElectronicaDetalle WHERE empresaIdentificador = @p0 AND documentoNumero = @p1", nit, numero));

    [Fact]
    public void EnvioXML_DIAN_APIEnviaLaFacturaGuardaElAttachedDocumentYLoPublica()
    {
        const string nit = "900960001";
        // Column 97 of the Procesos row is copia1, where the ad<numero>.pdf sits. Column 240 is
        // copia2, which receives the published files.
        string proceso = "DianFevp" + nit, copia1 = Path.Combine(carpeta, "Copia1"), copia2 = Path.Combine(carpeta, "Copia2");
        // Only copia2 is created up front; copia1 is created by the Pdf call below.
        Directory.CreateDirectory(copia2);
        ProcesoPropio(proceso, new() { [1] = "True", [97] = copia1, [240] = copia2, [351] = "FEVP" });
        // State 1 is the value selected by SentenciaSQLDocumentos in ConfiguracionFevp.
        string xml = DocumentoFevp(nit, "SETP960001", 1, proceso);
        Pdf(Path.Combine(copia1, "adSETP960001.pdf"), "(DocumentoNumero:SETP960001)");
        // A .log beside the XML marks the document as failed: state 4, not sent.
        DocumentoFevp(nit, "SETP960002", 1, proceso);
        File.WriteAllText(Path.Combine(carpeta, "PDF", "SETP960002.log"), "error");

        Assert.Equal(0, Program.Main(new[] { "EnvioXML_DIAN_API", ConfiguracionFevp(nit) }));

        // The invoice body is the Base64 of the XML file's bytes, not its text.
        Assert.Contains(Entorno.Api.Solicitudes, s => s.Ruta == "nra/SendDian" && s.Cuerpo == Convert.ToBase64String(File.ReadAllBytes(xml)));
        string adjunto = File.ReadAllText(Path.Combine(carpeta, "PDF", "adSETP960001.xml"));
        Assert.Contains("cufeSETP960001", adjunto);
        Assert.Equal(adjunto, File.ReadAllText(Path.Combine(copia1, "adSETP960001.xml")));
        Assert.True(File.Exists(Path.Combine(copia2, "adSETP960001.xml")) && File.Exists(Path.Combine(copia2, "adSETP960001.pdf")));
        // In this setup the sent invoice still reads 1 after the run, while the one with a .log
        // moves to 4 and is never posted.
        Assert.Equal(1, EstadoFevp(nit, "SETP960001"));
        Assert.Equal(4, EstadoFevp(nit, "SETP960002"));
        Assert.DoesNotContain(Entorno.Api.Solicitudes, s => s.Ruta == "nra/SendDian" && s.Cuerpo == Convert.ToBase64String(File.ReadAllBytes(Path.Combine(carpeta, "PDF", "fvSETP960002.xml"))));
    }

    [Fact]
    public void EnvioXML_DIAN_APIConEstadoPublicaLosAceptadosYReenviaLosPendientesDeTrackId()
    {
        const string nit = "900960002";
        string proceso = "DianFevp" + nit, copia1 = Path.Combine(carpeta, "Copia1"), copia2 = Path.Combine(carpeta, "Copia2");
        Directory.CreateDirectory(copia2);
        ProcesoPropio(proceso, new() { [1] = "True", [97] = copia1, [240] = copia2, [351] = "FEVP" });
        // State 3 falls under sentenciaSQLDocumentoEstado3. Because an AttachedDocument already
        // exists, the expected outcome is publication without resending.
        DocumentoFevp(nit, "SETP960011", 3, proceso);
        File.WriteAllText(Path.Combine(carpeta, "PDF", "adSETP960011.xml"), "<AttachedDocument/>");
        Pdf(Path.Combine(copia1, "adSETP960011.pdf"), "(DocumentoNumero:SETP960011)");
        // This verification text marks a document whose TrackId was still under validation. The
        // test expects it to be sent again and a new AttachedDocument to be produced.
        string pendiente = DocumentoFevp(nit, "SETP960012", 3, proceso, "TrackId en proceso de validacion");
        Pdf(Path.Combine(copia1, "adSETP960012.pdf"), "(DocumentoNumero:SETP960012)");

        Assert.Equal(0, Program.Main(new[] { "EnvioXML_DIAN_APIConEstado", ConfiguracionFevp(nit) }));

        // Either state 0 or a missing row satisfies this, as EstadoFevp shows.
        Assert.Equal(0, EstadoFevp(nit, "SETP960011"));
        // The existing AttachedDocument is published as it is, with no regeneration.
        Assert.Equal("<AttachedDocument/>", File.ReadAllText(Path.Combine(copia2, "adSETP960011.xml")));
        Assert.Contains(Entorno.Api.Solicitudes, s => s.Ruta == "nra/SendDian" && s.Cuerpo == Convert.ToBase64String(File.ReadAllBytes(pendiente)));
        Assert.Contains("cufeSETP960012", File.ReadAllText(Path.Combine(copia2, "adSETP960012.xml")));
    }

    [Fact]
    public void EnvioXML_DIAN_APIRechazaUnaMarcaDeEnvioParaleloQueNoEsBooleana()
    {
        // No document rows are prepared, because the run is expected to throw while reading the
        // configuration.
        string cfg = ConfiguracionFevp("900960000");
        File.WriteAllText(cfg, File.ReadAllText(cfg).Replace("EnviarParalelo=False", "EnviarParalelo=Si"));
        // The FormatException leaves Main instead of turning into a nonzero return code.
        Assert.Throws<FormatException>(() => Program.Main(new[] { "EnvioXML_DIAN_API", cfg }));
    }

    // ---------------------------------------------------------------- EnvioXMLDianNominaApi

    private string ConfiguracionNevp(string nit) => Configuracion(
        $"SentenciaSQLDocumentos=SELECT * FROM NominaElectronicaDetalle WHERE empresaIdentificador = '{nit}' AND documentoEstado = 1",
        "CadenaConexion=" + FE,
        "SentenciaSQLActualizarEstado=UPDATE NominaElectronicaDetalle SET documentoEstado = @parametro4 WHERE empresaIdentificador = @parametro1 AND documentoNumero = @parametro2 AND documentoTipo = @parametro3",
        "EnviarParalelo=False", "CadenaConexionLog=" + FE);

    /// <summary>A payroll row (type 102) whose XML is carpeta/PDF/nie&lt;numero&gt;.xml.</summary>
    private string DocumentoNevp(string nit, string numero, int estado, string verificacion = "", int minutos = 0)
    {
        // Runs on every call, so the table exists before the first REPLACE.
        Esquema("AlbeNia_FacturaElectronica/NominaElectronicaDetalle");
        string xml = Path.Combine(carpeta, "PDF", "nie" + numero + ".xml");
        Directory.CreateDirectory(Path.GetDirectoryName(xml));
        // A minimal NominaIndividual that carries only the number, a CUNE such as "cuneNI960001"
        // and the employer NIT.
        File.WriteAllText(xml, "<NominaIndividual xmlns=\"dian:gov:co:facturaelectronica:NominaIndividual\">" +
            $"<NumeroSecuenciaXML Numero=\"{numero}\"/><InformacionGeneral CUNE=\"cune{numero}\"/><Empleador NIT=\"{nit}\"/></NominaIndividual>");
        // ultimoAcceso is set minutos minutes in the past. For example, minutos 120 makes the row
        // two hours old, past the 60 written to NominaConsultaHabilitacion.ini.
        // documentoConfiguracionProcesamiento is fixed to 'DianNevp', and the XML path in
        // documentoParametrosEnvio is not quoted here.
        Ejecutar("REPLACE INTO AlbeNia_FacturaElectronica.NominaElectronicaDetalle (empresaIdentificador, documentoNumero, documentoTipo, empresaNombre, documentoFecha, documentoEstado, ultimoAcceso, documentoArchivoNombreXML, documentoEstadoDIANVerificacionFuncional, documentoParametrosEnvio, documentoConfiguracionProcesamiento, documentoFechaEnvioDIAN, documentoFechaRespuestaDIAN) VALUES (@p0, @p1, '102', 'Empresa Nomina', NOW(), @p2, NOW() - INTERVAL @p6 MINUTE, @p3, @p4, @p5, 'DianNevp', NOW(), NOW())",
            nit, numero, estado, "nie" + numero, verificacion, "firmar -x " + xml, minutos);
        return xml;
    }

    [Fact]
    public void EnvioXMLDianNominaApiEnviaLaNominaIndividualYMarcaLosDeCaracteresEspeciales()
    {
        const string nit = "900960003";
        string copia1 = Path.Combine(carpeta, "CopiaPDF"), copia2 = Path.Combine(carpeta, "CopiaPDF2");
        Directory.CreateDirectory(copia2);
        // The name must be "DianNevp" to match the fixed documentoConfiguracionProcesamiento
        // written by DocumentoNevp.
        ProcesoPropio("DianNevp", new() { [1] = "True", [97] = copia1, [240] = copia2, [351] = "NEVP" });
        string xml = DocumentoNevp(nit, "NI960001", 1);
        Pdf(Path.Combine(copia1, "adNI960001.pdf"), "(DocumentoNumero:NI960001)");
        // With this verification text the row is expected to move to state 5 and never be sent.
        DocumentoNevp(nit, "NI960002", 1, "Error Caracteres especiales en los datos");
        Pdf(Path.Combine(copia1, "adNI960002.pdf"), "(DocumentoNumero:NI960002)");

        Assert.Equal(0, Program.Main(new[] { "EnvioXMLDianNominaApi", ConfiguracionNevp(nit) }));

        // Unlike the invoice route, the payroll body is the XML text itself, not Base64.
        Assert.Contains(Entorno.Api.Solicitudes, s => s.Ruta == "nra/SendDian/NominaIndividual" && s.Cuerpo == File.ReadAllText(xml));
        Assert.Contains("cuneNI960001", File.ReadAllText(Path.Combine(copia2, "adNI960001.xml")));
        Assert.True(File.Exists(Path.Combine(copia2, "adNI960001.pdf")));
        Assert.Equal(5, Convert.ToInt32(Valor("SELECT documentoEstado FROM AlbeNia_FacturaElectronica.NominaElectronicaDetalle WHERE empresaIdentificador = @p0 AND documentoNumero = 'NI960002'", nit)));
        Assert.DoesNotContain(Entorno.Api.Solicitudes, s => s.Cuerpo.Contains("NI960002"));
    }

    [Fact]
    public void EnvioXMLDianNominaApiConEstadoGuardaLaRespuestaDianYRechazaLosSinTrackIdVencidos()
    {
        const string nit = "900960004";
        string copia1 = Path.Combine(carpeta, "CopiaPDF"), copia2 = Path.Combine(carpeta, "CopiaPDF2");
        Directory.CreateDirectory(copia2);
        ProcesoPropio("DianNevp", new() { [1] = "True", [97] = copia1, [240] = copia2, [351] = "NEVP" });
        DocumentoNevp(nit, "NI960011", 1);
        Pdf(Path.Combine(copia1, "adNI960011.pdf"), "(DocumentoNumero:NI960011)");
        // A first sending run gives NI960011 a DIAN answer for the status run to read.
        Assert.Equal(0, Program.Main(new[] { "EnvioXMLDianNominaApi", ConfiguracionNevp(nit) }));
        // Removing the published PDF lets the assertion on copia2 prove that the status run
        // publishes again.
        File.Delete(Path.Combine(copia2, "adNI960011.pdf"));
        DocumentoNevp(nit, "NI960012", 1, minutos: 120);
        DocumentoNevp(nit, "NI960013", 1);
        // The file has three lines: the raw MySQL connection string, the selection statement and a
        // limit of 60 minutes. NI960012 is older than the limit and NI960013 is not.
        File.WriteAllLines(RutaPrincipal.RutaConfigOConfigMSAWS + "NominaConsultaHabilitacion.ini", new[]
        {
            FE.Split('|')[1], $"SELECT * FROM NominaElectronicaDetalle WHERE empresaIdentificador = '{nit}'", "60",
        });

        Assert.Equal(0, Program.Main(new[] { "EnvioXMLDianNominaApiConEstado", ConfiguracionNevp(nit) }));

        // Reads any named column of one payroll row. The column name is interpolated into the SQL,
        // while NIT and number are bound.
        string Columna(string numero, string columna) => Convert.ToString(Valor($"SELECT {columna} FROM AlbeNia_FacturaElectronica.NominaElectronicaDetalle WHERE empresaIdentificador = @p0 AND documentoNumero = @p1", nit, numero));
        Assert.Equal("Procesado Correctamente.", Columna("NI960011", "documentoEstadoDIAN"));
        // documentoEnviadoDIAN must be 36 lowercase hex digits and dashes, the shape of a Guid.
        Assert.Matches("^[0-9a-f-]{36}$", Columna("NI960011", "documentoEnviadoDIAN"));
        Assert.True(File.Exists(Path.Combine(copia2, "adNI960011.pdf")) && File.Exists(Path.Combine(copia2, "adNI960011.xml")));
        Assert.Equal("Documento Rechazado", Columna("NI960012", "documentoEstadoDIAN"));
        Assert.Equal("TrackId no existe en los registros de la DIAN.", Columna("NI960012", "documentoEstadoDIANVerificacionFuncional"));
        // Not yet known to DIAN and younger than the 60 minutes: left for a later run.
        Assert.Equal("", Columna("NI960013", "documentoEstadoDIAN"));
    }

    // ---------------------------------------------------------------- MoverArchivosAPublicar, OperacionRespuestaAPI

    [Fact]
    public void MoverArchivosAPublicarCopiaLosRecordatoriosYConservaLosDeOrigenAusente()
    {
        // Each reminder file holds "source|destination". The Guid in its name keeps leftovers from
        // earlier runs from clashing.
        string recordatorios = RutaPrincipal.RutaConfigOConfigMSAWS + "ArchivosEnviarNRWeb";
        Directory.CreateDirectory(recordatorios);
        string origen = Pdf(Path.Combine(carpeta, "adFE960031.pdf"), "(DocumentoNumero:FE960031)");
        // The destination folder Web/Empresa is not created here, so the copy asserted below must
        // create it.
        string destino = Path.Combine(carpeta, "Web", "Empresa", "adFE960031.pdf"), ausente = Path.Combine(carpeta, "adFE960032.pdf");
        string copiable = Path.Combine(recordatorios, "adFE960031pdf" + Guid.NewGuid().ToString("N") + ".txt"), pendiente = Path.Combine(recordatorios, "adFE960032pdf" + Guid.NewGuid().ToString("N") + ".txt");
        File.WriteAllText(copiable, origen + "|" + destino);
        File.WriteAllText(pendiente, ausente + "|" + Path.Combine(carpeta, "Web", "adFE960032.pdf"));
        try
        {
            // The process takes no configuration path and reads the reminder folder directly.
            Assert.Equal(0, Program.Main(new[] { "MoverArchivosAPublicar" }));

            Assert.Equal(File.ReadAllBytes(origen), File.ReadAllBytes(destino));
            // A reminder whose copy succeeded is deleted. The one whose source is absent is kept
            // for a later run.
            Assert.False(File.Exists(copiable));
            Assert.True(File.Exists(pendiente));
        }
        finally { File.Delete(pendiente); }
    }

    [Fact]
    public void OperacionRespuestaAPIEscribeLaRespuestaDeLosAceptadosYDejaLosRechazados()
    {
        const string nit = "900960005";
        Esquema("AlbeNia_FacturaElectronica/FacturaElectronicaDetalle");
        // One accepted row and one rejected row. documentoCUFE, documentoFecha and
        // documentoArchivoNombreXML feed the response file.
        foreach (var (numero, estado) in new[] { ("FE960041", "Procesado Correctamente."), ("FE960042", "Documento Rechazado") })
            Ejecutar("REPLACE INTO AlbeNia_FacturaElectronica.FacturaElectronicaDetalle (empresaIdentificador, documentoNumero, documentoTipo, documentoFecha, documentoEstadoDIAN, documentoCUFE, documentoArchivoNombreXML, documentoFechaRespuestaDIAN) VALUES (@p0, @p1, '01', '2026-03-04', @p2, @p3, @p4, '2026-03-05 10:00:00')",
                nit, numero, estado, "cufe" + numero, "fv" + numero);
        // The output path ends in "/" because the assertions build file names by plain
        // concatenation.
        string entrada = Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, "RespuestasDIAN", nit), salida = Path.Combine(carpeta, "Respuestas") + "/";
        Directory.CreateDirectory(entrada);
        Directory.CreateDirectory(salida);
        File.WriteAllText(RutaPrincipal.RutaConfigOConfigMSAWS + "RespuestaXML.ini", "<Respuesta numero=\"{16}\" empresa=\"{0}\" cufe=\"CUFE\" fecha=\"FECHASISTEMA\"/>");
        string Solicitud(string numero) => string.Join(Environment.NewLine, Enumerable.Range(0, 17).Select(i => i == 0 ? nit : i == 16 ? numero.Insert(2, "-") : "linea" + i));
        File.WriteAllText(Path.Combine(entrada, "FE960041.txt"), Solicitud("FE960041"));
        File.WriteAllText(Path.Combine(entrada, "FE960042.txt"), Solicitud("FE960042"));
        // RutaRespuesta pairs the NIT with its output folder as "nit-path". In Sentencia, {0} is
        // the company and {1} the document number.
        string cfg = Configuracion("Empresas=" + nit, $"RutaRespuesta={nit}-{salida}",
            "Sentencia=SELECT documentoEstadoDIAN, documentoCUFE, documentoEstadoSendGrid, documentoEstadoDIANVerificacionFuncional, documentoTipo, documentoFecha, documentoArchivoNombreXML, documentoFechaRespuestaDIAN FROM FacturaElectronicaDetalle WHERE empresaIdentificador = '{0}' AND documentoNumero = '{1}'",
            "CadenaConexion=" + FE);

        Assert.Equal(0, Program.Main(new[] { "OperacionRespuestaAPI", cfg }));

        // The output file is named after documentoArchivoNombreXML plus ".xml".
        Assert.Equal($"<Respuesta numero=\"FE-960041\" empresa=\"{nit}\" cufe=\"cufeFE960041\" fecha=\"2026-03-04\"/>", File.ReadAllText(salida + "fvFE960041.xml"));
        // An answered request file is consumed. The rejected request stays in place and produces
        // no output.
        Assert.False(File.Exists(Path.Combine(entrada, "FE960041.txt")));
        Assert.True(File.Exists(Path.Combine(entrada, "FE960042.txt")));
        Assert.False(File.Exists(salida + "fvFE960042.xml"));
    }

    // ---------------------------------------------------------------- Resolutions

    private const string Configuracion_ = "MySQL|Server=127.0.0.1;Database=AlbeNia_Configuracion;Uid=albenia;Pwd=albenia;";

    /// <summary>Campo209 (DatosFV2Resolucion): "&amp;|"-joined "name|value" fields; 1 NIT, 2-3 certificate, 6 software, 7 PIN, 10 company identifier, 17 SetId, 18 PPP.</summary>
    private static string DatosResolucion(string nit) => string.Join("&|", Enumerable.Range(0, 19).Select(i => i switch
    {
        0 => "Ambiente|Productivo", 1 => "Nit|" + nit, 2 => "Certificado|cert.p12", 3 => "Clave|clave", 6 => "IdSoftware|sw-" + nit,
        7 => "Pin|pin-" + nit, 10 => "CompanyIdentifier|Emp" + nit, 17 => "SetId|set-" + nit, 18 => "PPP|ppp", _ => "campo" + i + "|v" + i,
    }));

    /// <summary>A Parametros_FEVP.db (SQLite) with its Resoluciones table; returns its connection string.</summary>
    private static string ParametrosFevp(string ruta)
    {
        string cadena = string.Format(RutaPrincipal.CadenaConexionSQlite, ruta);
        // The table has 15 TEXT columns. CREATE TABLE IF NOT EXISTS keeps rows in a reused file,
        // which is why callers delete their NIT's rows first.
        Sqlite(cadena, "CREATE TABLE IF NOT EXISTS Resoluciones (" + string.Join(", ", "ObligadoNit ResolucionNumero ResolucionFechaInicio ResolucionFechaFin ResolucionPrefijo ResolucionDesde ResolucionHasta ResolucionClaveTecnica ResolucionCertificado ResolucionCertificadoClave ResolucionCertificadoVencimiento ResolucionPINSoftware ResolucionIdSoftware ResolucionCodigoPPP ResolucionSetId".Split(' ').Select(c => c + " TEXT")) + ")");
        return cadena;
    }

    private static List<string> Rangos(string cadena, string nit)
    {
        // The same helper reads both the Configuracion_ MySQL string and SQLite strings.
        var filas = new EjecutarSelectSql().SeleccionarSelect($"SELECT * FROM Resoluciones WHERE ObligadoNit = '{nit}'", cadena);
        // Each row becomes prefix|number|from|key|PIN|SetId, and the list is sorted so the
        // comparison does not depend on row order. The PIN and SetId come from fields 7 and 17 of
        // DatosResolucion, so matching them shows the process copied them from column 330.
        return filas.Tables["EjecucionSelect"].Rows.Cast<System.Data.DataRow>()
            .Select(f => $"{f["ResolucionPrefijo"]}|{f["ResolucionNumero"]}|{f["ResolucionDesde"]}|{f["ResolucionClaveTecnica"]}|{f["ResolucionPINSoftware"]}|{f["ResolucionSetId"]}").OrderBy(r => r).ToList();
    }

    [Fact]
    public void ConsultarResolucionesDIANGuardaLosRangosDeLaDianEnAmbasBases()
    {
        const string nit = "900960006";
        Esquema("AlbeNia_Configuracion/Resoluciones");
        Ejecutar("DELETE FROM AlbeNia_Configuracion.Resoluciones WHERE ObligadoNit = @p0", nit);
        // This is the installed Parametros_FEVP.db, not one under carpeta, so earlier rows for the
        // NIT are deleted.
        string sqlite = ParametrosFevp(RutaPrincipal.RutaInstalacion + RutaPrincipal.RutaConfiguracionParametrosFEVPSQlite);
        Sqlite(sqlite, "DELETE FROM Resoluciones WHERE ObligadoNit = @p0", nit);
        // Registers the range Entorno.Api returns for this NIT: number 18760000006, prefix SETT,
        // from 1 to 5000, with technical key "clave-900960006".
        Entorno.Api.AgregarRango(nit, "18760000006", "SETT", 1, 5000, "2026-01-01", "2027-01-01", "clave-" + nit);
        // The row goes to the default Procesos db and is cleaned up in Dispose. Column 253 names
        // the configuration database that receives the ranges.
        Proceso("DianResoluciones" + nit, new() { [1] = "True", [253] = Configuracion_, [330] = DatosResolucion(nit), [351] = "FEVP" });

        // Here the second argument is the process name, not a configuration file.
        Assert.Equal(0, Program.Main(new[] { "ConsultarResolucionesDIAN", "DianResoluciones" + nit }));

        var esperado = new List<string> { $"SETT|18760000006|1|clave-{nit}|pin-{nit}|set-{nit}" };
        Assert.Equal(esperado, Rangos(Configuracion_, nit));
        Assert.Equal(esperado, Rangos(sqlite, nit));
    }

    /// <summary>The file naming this test's Procesos db (with one production row per NIT of the given type) and its Parametros_FEVP.db.</summary>
    private string ProcesosResoluciones(string tipo, params string[] nits)
    {
        // Rows go into carpeta's own Procesos.db, which is not tracked for cleanup and is named by
        // the returned configuration file.
        string db = Path.Combine(carpeta, "Procesos.db"), cadena = string.Format(RutaPrincipal.CadenaConexionSQlite, db);
        foreach (string nit in nits)
        {
            Proceso("Dian" + tipo + nit, new() { [1] = "True", [330] = DatosResolucion(nit), [351] = tipo }, cadena);
            // Clears each NIT's earlier MariaDB ranges so the assertions see only this run's rows.
            Ejecutar("DELETE FROM AlbeNia_Configuracion.Resoluciones WHERE ObligadoNit = @p0", nit);
        }
        ParametrosFevp(Path.Combine(carpeta, "Parametros_FEVP.db"));
        // The configuration file's single line is the Procesos db path.
        return Configuracion(db);
    }

    [Fact]
    public void AutomatizarConsultaResolucionesDianConMarcaConsultaTodasYAgregaLasGenericas()
    {
        const string nit = "900960007";
        Esquema("AlbeNia_Configuracion/Resoluciones");
        string cfg = ProcesosResoluciones("FEVP", nit);
        // The empty marker file makes the run query every NIT, and the run is expected to delete
        // it.
        File.WriteAllText(Path.Combine(carpeta, "EjecutarConsultaResoluciones.ini"), "");
        Entorno.Api.AgregarRango(nit, "18760000007", "SETP", 1, 900, "2026-01-01", "2027-01-01", "clave-" + nit);

        Assert.Equal(0, Program.Main(new[] { "AutomatizarConsultaResolucionesDian", cfg, carpeta }));

        Assert.False(File.Exists(Path.Combine(carpeta, "EjecutarConsultaResoluciones.ini")));
        var rangos = Rangos(Configuracion_, nit);
        // The four generic prefixes NC, ND, NI and NIA sit beside the SETP range from the API.
        Assert.Equal(new[] { "NC", "ND", "NI", "NIA", "SETP" }, rangos.Select(r => r.Split('|')[0]));
        Assert.Equal(rangos, Rangos(string.Format(RutaPrincipal.CadenaConexionSQlite, Path.Combine(carpeta, "Parametros_FEVP.db")), nit));
    }

    [Fact]
    public void AutomatizarConsultaResolucionesDianSinMarcaSoloConsultaLasQueAcabanDeVencer()
    {
        const string vencida = "900960008", vigente = "900960009";
        Esquema("AlbeNia_Configuracion/Resoluciones");
        string cfg = ProcesosResoluciones("FEVP", vencida, vigente);
        // One range ended two days ago and the other ends in 90 days. carpeta is new for each
        // test, so no marker file exists.
        Ejecutar("INSERT INTO AlbeNia_Configuracion.Resoluciones (ObligadoNit, ResolucionNumero, ResolucionPrefijo, ResolucionFechaFin) VALUES (@p0, '1', 'OLD', CURDATE() - INTERVAL 2 DAY), (@p1, '2', 'OLD', CURDATE() + INTERVAL 90 DAY)", vencida, vigente);

        Assert.Equal(0, Program.Main(new[] { "AutomatizarConsultaResolucionesDian", cfg, carpeta }));

        // Only the NIT whose range just expired is queried at nra/Resoluciones/<nit>.
        Assert.Contains(Entorno.Api.Solicitudes, s => s.Ruta == "nra/Resoluciones/" + vencida);
        Assert.DoesNotContain(Entorno.Api.Solicitudes, s => s.Ruta == "nra/Resoluciones/" + vigente);
    }

    [Fact]
    public void ResolucionGenericaNominaElectronicaRegistraLasGenericasSinConsultarLaDian()
    {
        const string nit = "900960010";
        Esquema("AlbeNia_Configuracion/Resoluciones");
        string cfg = ProcesosResoluciones("NEVP", nit);

        Assert.Equal(0, Program.Main(new[] { "ResolucionGenericaNominaElectronica", cfg, carpeta }));

        var rangos = Rangos(Configuracion_, nit);
        // The generic ranges use numbers 9999999999 down to 9999999996, start at 1 and have an
        // empty technical key.
        Assert.Equal(new[] { $"NC|9999999999|1||pin-{nit}|set-{nit}", $"ND|9999999998|1||pin-{nit}|set-{nit}", $"NI|9999999997|1||pin-{nit}|set-{nit}", $"NIA|9999999996|1||pin-{nit}|set-{nit}" }, rangos);
        Assert.Equal(rangos, Rangos(string.Format(RutaPrincipal.CadenaConexionSQlite, Path.Combine(carpeta, "Parametros_FEVP.db")), nit));
        // No request route ends with the NIT, so the API was never consulted.
        Assert.DoesNotContain(Entorno.Api.Solicitudes, s => s.Ruta.EndsWith(nit));
    }

    // ---------------------------------------------------------------- NRW checks

    /// <summary>The NRW company database (from its indexer JSON) and the configO\MSAWS files that point at it.</summary>
    private string EmpresaNrw(string nit)
    {
        Esquema("AlbeNia_NRWEmpresaProduccion/DocumentoEstado");
        Esquema("AlbeNia_NRWEmpresaProduccion/facturadeventa");
        Directory.CreateDirectory(Path.Combine(carpeta, "Configuraciones"));
        // The file name Emp<nit>.json matches CompanyIdentifier, field 10 of DatosResolucion. The
        // JSON points the company at AlbeNia_NRWEmpresaProduccion.
        File.WriteAllText(Path.Combine(carpeta, "Configuraciones", "Emp" + nit + ".json"),
            "{\"Enabled\":true,\"Database\":{\"DatabaseProvider\":\"MySQL\",\"ConnectionString\":\"Server=127.0.0.1;Database=AlbeNia_NRWEmpresaProduccion;Uid=albenia;Pwd=albenia;\"}}");
        File.WriteAllText(RutaPrincipal.RutaConfigOConfigMSAWS + "ValidarArchivosPublicados.ini", "RutaConfiguracionesIndexador=" + carpeta);
        File.WriteAllText(RutaPrincipal.RutaConfigOConfigMSAWS + "RutaConfiguracionesIndexador.ini", "RutaConfiguracionesIndexador=" + carpeta);
        // These are the folders of Procesos columns 97, 240 and 31 set below.
        foreach (string d in new[] { "Procesados", "Salida", "Inventario" }) Directory.CreateDirectory(Path.Combine(carpeta, d));
        // The checks walk every active FEVP row of the default Procesos db: this test's own db stands in for it.
        RutaPrincipal.ConexionProcesosSQlite = string.Format(RutaPrincipal.CadenaConexionSQlite, Path.Combine(carpeta, "Procesos.db"));
        // The connection string defaults to the redirected static, so this row lands in
        // carpeta/Procesos.db and is not tracked for cleanup.
        Proceso("DianNrw" + nit, new() { [1] = "True", [31] = Path.Combine(carpeta, "Inventario"), [97] = Path.Combine(carpeta, "Procesados"), [240] = Path.Combine(carpeta, "Salida"), [330] = DatosResolucion(nit), [351] = "FEVP" });
        Esquema("AlbeNia_FacturaElectronica/FacturaElectronicaDetalle");
        return Path.Combine(carpeta, "Procesados");
    }

    [Fact]
    public void ValidarArchivosPublicadosNrwInventariaLosPublicadosYCopiaLosQueFaltanEnNrw()
    {
        const string nit = "900960011";
        string procesados = EmpresaNrw(nit);
        foreach (var (numero, estado, enNrw) in new[] { ("FE960051", "Procesado Correctamente.", true), ("FE960052", "Procesado Correctamente.", false), ("FE960053", "Documento Rechazado", false) })
        {
            // The keywords give the NIT with "-1", the number without its two-letter prefix, the
            // full number and the document type. For example, FE960051 yields
            // "(DocumentoNumero:960051)".
            Pdf(Path.Combine(procesados, numero + ".pdf"), $"(EmpresaNit:{nit}-1),(DocumentoNumero:{numero.Substring(2)}),(DocumentoNumeroCompleto:{numero}),(DocumentoTipoEstandar:facturadeventa)");
            File.WriteAllText(Path.Combine(procesados, numero + ".xml"), "<Invoice/>");
            Ejecutar("REPLACE INTO AlbeNia_FacturaElectronica.FacturaElectronicaDetalle (empresaIdentificador, documentoNumero, documentoTipo, documentoEstadoDIAN) VALUES (@p0, @p1, '01', @p2)", nit, numero, estado);
            Ejecutar("REPLACE INTO AlbeNia_NRWEmpresaProduccion.facturadeventa VALUES (@p0)", numero);
            // The three cases are: accepted and present in DocumentoEstado, accepted but missing,
            // and rejected but missing.
            Ejecutar(enNrw ? "REPLACE INTO AlbeNia_NRWEmpresaProduccion.DocumentoEstado VALUES (@p0)" : "DELETE FROM AlbeNia_NRWEmpresaProduccion.DocumentoEstado WHERE DocumentoNumero = @p0", numero);
        }

        Assert.Equal(0, Program.Main(new[] { "ValidarArchivosPublicadosNrw" }));

        // Only the accepted document that DocumentoEstado already lists is inventoried, as "number
        // | PDF path".
        Assert.Equal(new[] { "FE960051 | " + Path.Combine(procesados, "FE960051.pdf") }, File.ReadAllLines(Path.Combine(carpeta, "Inventario", "InventarioArchivosProcesadosNRW.txt")));
        // The accepted document missing from NRW has its PDF and XML copied to Salida. The
        // rejected one is left alone.
        Assert.Equal(new[] { "FE960052.pdf", "FE960052.xml" }, Directory.GetFiles(Path.Combine(carpeta, "Salida")).Select(Path.GetFileName).OrderBy(n => n));
    }

    [Fact]
    public void RegistrarEstadosEnTablaDocumentoEstadoListaLosAceptadosQueFaltanEnDocumentoEstado()
    {
        const string nit = "900960012";
        EmpresaNrw(nit);
        // Payroll rows count as well, so the payroll table must exist.
        Esquema("AlbeNia_FacturaElectronica/NominaElectronicaDetalle");
        foreach (var (numero, estado) in new[] { ("FE960061", "Procesado Correctamente."), ("FE960062", "Procesado Correctamente."), ("FE960064", "Documento Rechazado") })
            Ejecutar("REPLACE INTO AlbeNia_FacturaElectronica.FacturaElectronicaDetalle (empresaIdentificador, documentoNumero, documentoTipo, documentoEstadoDIAN) VALUES (@p0, @p1, '01', @p2)", nit, numero, estado);
        Ejecutar("REPLACE INTO AlbeNia_FacturaElectronica.NominaElectronicaDetalle (empresaIdentificador, documentoNumero, documentoTipo, documentoEstadoDIAN) VALUES (@p0, 'NI960063', '102', 'Procesado Correctamente.')", nit);
        Ejecutar("REPLACE INTO AlbeNia_NRWEmpresaProduccion.DocumentoEstado VALUES ('FE960061')");
        // FE960062 and NI960063 are accepted but absent from DocumentoEstado. FE960064 is rejected
        // and FE960061 is present.
        Ejecutar("DELETE FROM AlbeNia_NRWEmpresaProduccion.DocumentoEstado WHERE DocumentoNumero IN ('FE960062', 'NI960063')");
        // The code's own output folder C:\Users\usuario\Downloads\Faltantes\: under Mono it lands below the current folder.
        string faltantes = Path.Combine(Environment.CurrentDirectory, "C:", "Users", "usuario", "Downloads", "Faltantes", $"{nit}_Emp{nit}_DianNrw{nit}.txt");
        Directory.CreateDirectory(Path.GetDirectoryName(faltantes));
        // A file left by an earlier run is removed so the read below sees only this run.
        File.Delete(faltantes);

        Assert.Equal(0, Program.Main(new[] { "RegistrarEstadosEnTablaDocumentoEstado" }));

        string[] lineas = File.ReadAllLines(faltantes);
        // Lines starting with "Documento en NRW" are skipped. The 3 counts the accepted documents
        // FE960061, FE960062 and NI960063, and the 2 counts those missing from DocumentoEstado.
        Assert.Equal(new[] { nit, "Documento en NRA: 3", "Documento Diferentes: 2", "FE960062", "NI960063" }, lineas.Where(l => !l.StartsWith("Documento en NRW")));
        // The file lies outside carpeta, so the test removes it itself.
        File.Delete(faltantes);
    }
}
