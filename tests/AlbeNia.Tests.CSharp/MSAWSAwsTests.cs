/*
 * Runs the AWS commands of Program.Main end to end. Each test seeds MariaDB rows, S3 objects, SQS
 * messages, SQLite Procesos rows or .ini files, then calls Main with a command name and usually a
 * config file path. It then checks the exit code and the effects on the bucket, queue, tables,
 * disk or requests recorded by Entorno.Api. The SQL helpers open a new connection for each
 * statement, and temp folders get GUID names so runs do not collide. The class sits in the
 * DatosConfiguracion xUnit collection, so its tests do not run in parallel with other tests of
 * that collection.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using AlbeNia.BaseDatos;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.AWS;
using AlbeNia.LibreriaC.AWS.Modelos;
using AlbeNia.MSAWS;
using MySqlConnector;
using Xunit;

namespace AlbeNia.Tests.CSharp;

/// <summary>
/// The AWS processes of AlbeNia.MSAWS, run through Program against moto (S3/SQS), MariaDB (the
/// code's own host names) and the HTTP stand-in stubs/ApiNRA.
/// </summary>
[Collection("DatosConfiguracion")]
public class MSAWSAwsTests
{
    /// <summary>
    /// No database is named here, so every statement in this class must qualify tables as
    /// Base.Tabla.
    /// </summary>
    private const string Servidor = "Server=127.0.0.1;Port=3306;Uid=albenia;Pwd=albenia;";

    /// <summary>
    /// CallerFilePath supplies this source file's compile-time path, and two levels up from its
    /// folder is the repository root, e.g. .../repo/tests/AlbeNia.Tests.CSharp/MSAWSAwsTests.cs
    /// gives .../repo.
    /// </summary>
    private static string Raiz([CallerFilePath] string f = "") => Path.GetFullPath(Path.Combine(Path.GetDirectoryName(f), "..", ".."));

    internal static void Sql(string sql, params object[] valores)
    {
        using var conexion = new MySqlConnection(Servidor);
        conexion.Open();
        using var comando = new MySqlCommand(sql, conexion);
        // Values bind by position: the first becomes @p1, the second @p2, and so on, and SQL text
        // may use one placeholder several times (the DetalleDocumentos insert reuses @p1).
        for (int i = 0; i < valores.Length; i++) comando.Parameters.AddWithValue("@p" + (i + 1), valores[i]);
        comando.ExecuteNonQuery();
    }

    /// <summary>
    /// ExecuteScalar returns the first column of the first row, DBNull.Value for a SQL NULL and
    /// null when no row matches; the FAC11 check relies on the DBNull case.
    /// </summary>
    internal static object Valor(string sql, params object[] valores)
    {
        using var conexion = new MySqlConnection(Servidor);
        conexion.Open();
        using var comando = new MySqlCommand(sql, conexion);
        for (int i = 0; i < valores.Length; i++) comando.Parameters.AddWithValue("@p" + (i + 1), valores[i]);
        return comando.ExecuteScalar();
    }

    /// <summary>
    /// Reads &lt;root&gt;/004_AlbeNiaLibreriaC/src/Esquemas/&lt;Base/Tabla&gt;.sql and sends the
    /// whole script as one command, e.g. "AlbeNia_Configuracion/Resoluciones" reads
    /// Esquemas/AlbeNia_Configuracion/Resoluciones.sql; tests call it before touching that table.
    /// </summary>
    internal static void Esquema(string baseYTabla) => Sql(File.ReadAllText(Path.Combine(Raiz(), "004_AlbeNiaLibreriaC", "src", "Esquemas", baseYTabla + ".sql")));

    /// <summary>The "S3" key row, encrypted with the code's EncriptarSHA256 and the key each process decrypts it with.</summary>
    private static void Credenciales(string claveDelProceso)
    {
        Esquema("AlbeNia_Configuracion/Procesos_MSAWS_Seguridad");
        // Clearing first leaves exactly one 'S3' row, whatever earlier tests inserted, so the
        // process reads the keys encrypted below.
        Sql("DELETE FROM AlbeNia_Configuracion.Procesos_MSAWS_Seguridad WHERE configuracionTipoServicio = 'S3'");
        Sql("INSERT INTO AlbeNia_Configuracion.Procesos_MSAWS_Seguridad (configuracionTipoServicio, configuracionAccesKey, configuracionSecretKey) VALUES ('S3', @p1, @p2)",
            EncriptarSHA256.Encrypt(Moto.Clave, claveDelProceso), EncriptarSHA256.Encrypt(Moto.Secreto, claveDelProceso));
    }

    /// <summary>
    /// Each call makes a new empty folder; format "N" gives 32 hex digits with no hyphens, and the
    /// folders are not deleted afterwards.
    /// </summary>
    private static string Carpeta() => Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "msaws_" + Guid.NewGuid().ToString("N"))).FullName;

    /// <summary>
    /// Each argument becomes one line of config.ini in a fresh folder; the returned path is what
    /// Main receives as its second argument.
    /// </summary>
    private static string Archivo(params string[] lineas)
    {
        string ruta = Path.Combine(Carpeta(), "config.ini");
        File.WriteAllLines(ruta, lineas);
        return ruta;
    }

    /// <summary>
    /// Files written here persist after the test and are shared by every test that uses the same
    /// name.
    /// </summary>
    private static string Config(string nombre) => Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, nombre);

    /// <summary>One Procesos row (schema shipped with 003) in the SQLite db of that connection string; position N = setting N.</summary>
    private static void Proceso(string conexion, string nombre, Dictionary<int, string> valores)
    {
        // Runs the Procesos.sql script from the test output's Config folder against this
        // connection first, so the table exists before the delete and insert.
        new EjecutarInsertSql().SeleccionarInsert(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Config", "Procesos.sql")), conexion);
        using var sqlite = new System.Data.SQLite.SQLiteConnection(QuitarCaracteresBD.QuitarCaracteresBS(conexion).Replace('\\', '/'));
        sqlite.Open();
        // Removing any row with the same name keeps one row per process name across repeated runs.
        using (var borrar = new System.Data.SQLite.SQLiteCommand("DELETE FROM Procesos WHERE nombreProceso = @n", sqlite))
        {
            borrar.Parameters.AddWithValue("@n", nombre);
            borrar.ExecuteNonQuery();
        }
        // No column list is given, so this depends on Procesos having exactly 361 columns in
        // order: @p0 is the process name and @pN is setting N.
        using var insertar = new System.Data.SQLite.SQLiteCommand("INSERT INTO Procesos VALUES (" + string.Join(",", Enumerable.Range(0, 361).Select(i => "@p" + i)) + ")", sqlite);
        // Positions missing from the dictionary get empty strings, e.g. new() { [330] = "..." }
        // fills only column 330 besides the name.
        for (int i = 0; i <= 360; i++) insertar.Parameters.AddWithValue("@p" + i, i == 0 ? nombre : valores.TryGetValue(i, out var v) ? v : "");
        insertar.ExecuteNonQuery();
    }

    private static List<ApiNRA.Solicitud> Solicitudes(string ruta)
    {
        // Asserting first makes an absent Entorno.Api fail as an assertion rather than a
        // NullReferenceException.
        Assert.NotNull(Entorno.Api);
        // Matching is by route prefix, so "nra/SendENR/EmpEnviar/X" also returns a request sent to
        // ".../X/xml".
        return Entorno.Api.Solicitudes.Where(s => s.Ruta.StartsWith(ruta)).ToList();
    }

    /// <summary>
    /// Only bucket, key and local event time are filled in, which is all these tests publish.
    /// </summary>
    private static ModeloEventoS3 Evento(string balde, string llave) => new() { tiempoEvento = DateTime.Now, s3Data = new S3Data { nombreBalde = balde, rutaObjeto = llave } };

    [Fact]
    public void ProcesamientoParaAwsDescargaLosObjetosDeLosEventosSqs()
    {
        Credenciales("<CLAVE_DESCIFRADO>");
        // Moto.Balde and Moto.Cola return names used for this test's bucket and queue, keeping its
        // objects and messages apart from other tests.
        string balde = Moto.Balde(), cola = Moto.Cola(), destino = Carpeta();
        Moto.Poner(balde, "cli/entrada/FAC1.pdf", "pdf-1");
        // The second object lies outside the configured Objeto prefix cli/entrada/, so the
        // assertions below expect it to be left in place even though its event is queued.
        Moto.Poner(balde, "otro/entrada/FAC2.pdf", "pdf-2");
        var sqs = new Sqs(Moto.Clave, Moto.Secreto, cola);
        sqs.PublicarMensaje(Evento(balde, "cli/entrada/FAC1.pdf"));
        sqs.PublicarMensaje(Evento(balde, "otro/entrada/FAC2.pdf"));
        // This test leaves MoverArchivoAProcesadosS3.ini present and empty, while the Descargar
        // test deletes it; the two tests expect different outcomes for the downloaded object.
        File.WriteAllText(Config("MoverArchivoAProcesadosS3.ini"), "");
        // Line one holds the queue settings, line two one route row; both are '|'-separated
        // key=value pairs.
        string cfg = Archivo($"QueueUrl={cola}|Operacion=Unicos|Paralelo=false",
            $"Balde={balde}|Objeto=cli/entrada/|RutaDestino={destino}/|Extension=pdf|Configuracion=CliAws|Tabla=T|Ejecucion=Descargar Unicos|BaseDatos=BD");

        Assert.Equal(0, Program.Main(new[] { "ProcesamientoParaAws", cfg }));

        // In Unicos mode the file is expected under destino/Originales and no copy is expected to
        // remain in destino/Temp.
        Assert.Equal("pdf-1", File.ReadAllText(Path.Combine(destino, "Originales", "FAC1.pdf")));
        Assert.False(File.Exists(Path.Combine(destino, "Temp", "FAC1.pdf")));
        var llaves = Moto.Llaves(balde);
        Assert.Contains("otro/entrada/FAC2.pdf", llaves);
        // The processed key keeps the prefix folder with "Procesados" appended, then the current
        // year, e.g. cli/entradaProcesados/<year>/.../FAC1.pdf.
        Assert.Contains(llaves, l => l.StartsWith("cli/entradaProcesados/" + DateTime.Now.Year + "/") && l.EndsWith("/FAC1.pdf"));
        // Both messages must be consumed, including the one whose object did not match the prefix.
        Assert.Equal(0, Moto.Mensajes(cola));
    }

    [Fact]
    public void ProcesamientoParaAwsEnModoDescargarBorraElObjeto()
    {
        Credenciales("<CLAVE_DESCIFRADO>");
        string balde = Moto.Balde(), cola = Moto.Cola(), destino = Carpeta();
        Moto.Poner(balde, "cli/salida/FAC3.pdf", "pdf-3");
        new Sqs(Moto.Clave, Moto.Secreto, cola).PublicarMensaje(Evento(balde, "cli/salida/FAC3.pdf"));
        File.Delete(Config("MoverArchivoAProcesadosS3.ini"));
        string cfg = Archivo($"QueueUrl={cola}|Operacion=Descargar|Paralelo=true",
            $"Balde={balde}|Objeto=cli/salida/|RutaDestino={destino}/|Extension=pdf|Configuracion=CliAws|Tabla=T|Ejecucion=Descargar|BaseDatos=BD");

        Assert.Equal(0, Program.Main(new[] { "ProcesamientoParaAws", cfg }));

        // In Descargar mode the file lands directly in destino, with no Originales subfolder.
        Assert.Equal("pdf-3", File.ReadAllText(Path.Combine(destino, "FAC3.pdf")));
        Assert.Empty(Moto.Llaves(balde));
        Assert.Equal(0, Moto.Mensajes(cola));
    }

    [Fact]
    public void ProcesamientoParaAwsSinCredencialesSeDetiene()
    {
        Esquema("AlbeNia_Configuracion/Procesos_MSAWS_Seguridad");
        Sql("DELETE FROM AlbeNia_Configuracion.Procesos_MSAWS_Seguridad WHERE configuracionTipoServicio = 'S3'");
        string cfg = Archivo("QueueUrl=x|Operacion=Descargar|Paralelo=false");
        // With no 'S3' key row the command is expected to throw ArgumentNullException out of Main
        // instead of returning an exit code.
        Assert.Throws<ArgumentNullException>(() => Program.Main(new[] { "ProcesamientoParaAws", cfg }));
    }

    [Fact]
    public void AutomatizacionMensajeSQSAlSubirS3ClientePublicaLosDocumentosConRutaS3()
    {
        Credenciales("CLAVE_DESCIFRADO_PLACEHOLDER");
        Esquema("AlbeNia_Procesamiento/DetalleDocumentos");
        // The config names no queue, so the queue is created with the fixed name the command is
        // expected to publish to; that name is shared between runs.
        string cola = Moto.Cola("SQS_indexnri_produccion"), balde = "balde-auto", consecutivo = Guid.NewGuid().ToString("N");
        // Eight hex digits of the GUID make the object prefix unique to this run.
        string objeto = "cli" + consecutivo.Substring(0, 8) + "/";
        // FAC10 has a full bucket/key rutaS3 and FAC11 has an empty one, so only FAC10 should
        // match LIKE @parametro1 and be published.
        Sql("INSERT INTO AlbeNia_Procesamiento.DetalleDocumentos (consecutivoProcesamiento, configuracion, numeroDocumento, rutaS3) VALUES (@p1, 'CliAuto', 'FAC10', @p2), (@p1, 'CliAuto', 'FAC11', '')",
            consecutivo, balde + "/" + objeto + "FAC10.pdf");
        string cfg = Archivo("SentenciaSQLDocumentos=SELECT consecutivoProcesamiento, configuracion, numeroDocumento, rutaS3 FROM DetalleDocumentos WHERE rutaS3 LIKE @parametro1 AND rutaLog IS NULL",
            $"Balde={balde}|Objeto={objeto}|RutaDestino=x|Extension=pdf|Configuracion=CliAuto|Tabla=T|Ejecucion=E|BaseDatos=BD");

        Assert.Equal(0, Program.Main(new[] { "AutomatizacionMensajeSQSAlSubirS3Cliente", cfg }));

        var mensajes = new Sqs(Moto.Clave, Moto.Secreto, cola).LeerDatosSqsMensajes<ModeloEventoS3>();
        // Because the queue name is fixed, only messages under this run's prefix are counted;
        // exactly one must match.
        var mensaje = Assert.Single(mensajes, m => m.s3Data.rutaObjeto.StartsWith(objeto));
        // rutaS3 "balde-auto/cliXXXXXXXX/FAC10.pdf" is expected to split into bucket "balde-auto"
        // and key "cliXXXXXXXX/FAC10.pdf".
        Assert.Equal(objeto + "FAC10.pdf", mensaje.s3Data.rutaObjeto);
        Assert.Equal(balde, mensaje.s3Data.nombreBalde);
        // A published row gets rutaLog "SQS", and an unpublished row keeps NULL, which also keeps
        // it out of later runs of the same query.
        Assert.Equal("SQS", Valor("SELECT rutaLog FROM AlbeNia_Procesamiento.DetalleDocumentos WHERE consecutivoProcesamiento = @p1 AND numeroDocumento = 'FAC10'", consecutivo));
        Assert.Equal(DBNull.Value, Valor("SELECT rutaLog FROM AlbeNia_Procesamiento.DetalleDocumentos WHERE consecutivoProcesamiento = @p1 AND numeroDocumento = 'FAC11'", consecutivo));
    }

    [Fact]
    public void SincronizarRDSConSQLiteCopiaLasResolucionesDeProduccion()
    {
        Credenciales("<clave-desencriptado>");
        Esquema("AlbeNia_Configuracion/Resoluciones");
        string nit = "AWS" + Guid.NewGuid().ToString("N").Substring(0, 10);
        // 'clave''tec' is SQL quote escaping and stores clave'tec; the final assertion checks that
        // the quote survives the copy into SQLite.
        Sql("INSERT INTO AlbeNia_Configuracion.Resoluciones (ObligadoNit, ResolucionNumero, ResolucionFechaInicio, ResolucionFechaFin, ResolucionPrefijo, ResolucionDesde, ResolucionHasta, ResolucionClaveTecnica) VALUES (@p1, '18760000001', '2024-01-01', '2026-01-01', 'SETP', '1', '5000', 'clave''tec')", nit);
        string sqlite = Path.Combine(Carpeta(), "Resoluciones.db");
        string conexion = string.Format(RutaPrincipal.CadenaConexionSQlite, sqlite);
        // The target table is created up front with 15 TEXT columns, so copied values come back as
        // strings, e.g. "5000" rather than a number.
        new EjecutarInsertSql().SeleccionarInsert("CREATE TABLE Resoluciones (ObligadoNit TEXT, ResolucionNumero TEXT, ResolucionFechaInicio TEXT, ResolucionFechaFin TEXT, ResolucionPrefijo TEXT, ResolucionDesde TEXT, ResolucionHasta TEXT, ResolucionClaveTecnica TEXT, ResolucionCertificado TEXT, ResolucionCertificadoClave TEXT, ResolucionCertificadoVencimiento TEXT, ResolucionPINSoftware TEXT, ResolucionIdSoftware TEXT, ResolucionCodigoPPP TEXT, ResolucionSetId TEXT)", conexion);
        // Line one is the word Sincronizacion and line two is "<sqlite file>|<source database>".
        string cfg = Archivo("Sincronizacion", sqlite + "|AlbeNia_Configuracion");

        Assert.Equal(0, Program.Main(new[] { "SincronizarRDSConSQLite", cfg }));

        DataTable filas = new EjecutarSelectSql().SeleccionarSelect($"SELECT ResolucionPrefijo, ResolucionHasta, ResolucionClaveTecnica FROM Resoluciones WHERE ObligadoNit = '{nit}'", conexion).Tables[0];
        Assert.Equal(1, filas.Rows.Count);
        Assert.Equal(new object[] { "SETP", "5000", "clave'tec" }, filas.Rows[0].ItemArray);
    }

    [Fact]
    public void EncriptarCAKySKAWSEscribeLasLlavesCifradas()
    {
        var salida = new StringWriter();
        var anterior = Console.Out;
        // Main's console output is captured so the encrypted keys it prints can be read back.
        Console.SetOut(salida);
        try { Assert.Equal(0, Program.Main(new[] { "EncriptarCAKySKAWS" })); }
        finally { Console.SetOut(anterior); }

        var claras = new List<string>();
        // Lines are trimmed to drop '\r', and any line that fails to decrypt is skipped, so other
        // console output does not break the test.
        foreach (string linea in salida.ToString().Split('\n').Select(l => l.Trim()))
            try { claras.Add(EncriptarSHA256.Decrypt(linea, "ENCRYPTION_KEY_PLACEHOLDER")); } catch { }
        Assert.Contains("AWS_ACCESS_KEY_ID_PLACEHOLDER", claras);
        Assert.Contains("AWS_SECRET_ACCESS_KEY_PLACEHOLDER", claras);
    }

    [Fact]
    public void ProcesamientoParaAwsApiSubeLaDuplaEIndexaElPdf()
    {
        Credenciales("<clave-desencriptado>");
        string balde = Moto.Balde(), origen = Carpeta(), numero = "AWS" + Guid.NewGuid().ToString("N").Substring(0, 8);
        string procesos = Path.Combine(Carpeta(), "Procesos.db");
        // Setting 330 ends with CompanyIdentifier|EmpAws, and the indexer request is expected to
        // carry that pair as a JSON property.
        Proceso(string.Format(RutaPrincipal.CadenaConexionSQlite, procesos), "AwsApiCli", new() { [330] = "a&|b&|c&|d&|e&|f&|g&|h&|i&|j&|CompanyIdentifier|EmpAws" });
        // Points the process at this test's SQLite Procesos file and at a fresh, empty indexer
        // configuration folder.
        File.WriteAllText(Config("RutaSQLiteProcesos.ini"), procesos);
        File.WriteAllText(Config("RutaConfiguracionesIndexador.ini"), "RutaConfiguracionesIndexador=" + Carpeta());
        // A real PDF is built with iTextSharp so its keywords metadata holds the document type,
        // number and client name for indexing.
        using (var fs = File.Create(Path.Combine(origen, numero + ".pdf")))
        {
            var pdf = new iTextSharp.text.Document();
            iTextSharp.text.pdf.PdfWriter.GetInstance(pdf, fs);
            pdf.AddKeywords($"(DocumentoTipoEstandar:01),(DocumentoNumero:{numero}),(ClienteNombre:Cliente Aws)");
            pdf.AddSubject("Sin cuotas");
            pdf.Open();
            pdf.Add(new iTextSharp.text.Paragraph(numero));
            pdf.Close();
        }
        File.WriteAllText(Path.Combine(origen, numero + ".xml"), "<Invoice/>");
        // Solo.pdf has no .xml partner and is not a real PDF; the assertions expect it to be
        // neither uploaded nor removed.
        File.WriteAllText(Path.Combine(origen, "Solo.pdf"), "sin pareja");
        string cfg = Archivo($"Balde={balde}|RutaS3=facturas/|RutaOrigen={origen}|x|Configuracion=AwsApiCli");

        Assert.Equal(0, Program.Main(new[] { "ProcesamientoParaAwsApi", cfg }));

        string prefijo = "facturasProcesados/" + DateTime.Now.Year + "/";
        var llaves = Moto.Llaves(balde);
        Assert.Contains(llaves, l => l.StartsWith(prefijo) && l.EndsWith("/" + numero + ".pdf"));
        Assert.Contains(llaves, l => l.StartsWith(prefijo) && l.EndsWith("/" + numero + ".xml"));
        // Exactly two keys means only the pdf/xml pair was uploaded.
        Assert.Equal(2, llaves.Count);
        var indexado = Assert.Single(Solicitudes("nri/Indexador"), s => s.Cuerpo.Contains(numero));
        Assert.Contains("\"CompanyIdentifier\":\"EmpAws\"", indexado.Cuerpo);
        // The indexer body is expected to hold the object's s3.amazonaws.com URL under the
        // processed prefix.
        Assert.Contains("https://s3.amazonaws.com/" + balde + "/" + prefijo, indexado.Cuerpo);
        // The uploaded pair is expected to be removed from the source folder, leaving only
        // Solo.pdf.
        Assert.Equal(new[] { Path.Combine(origen, "Solo.pdf") }, Directory.GetFiles(origen));
    }

    [Fact]
    public void ProcesamientoParaAwsApiEnviarDatosEnviaLosArchivosDeLaCarpetaDeProcesados()
    {
        string salida = Carpeta(), archivo = "ENR" + Guid.NewGuid().ToString("N").Substring(0, 8);
        File.WriteAllText(Path.Combine(salida, archivo + ".xml"), "<Invoice/>");
        File.WriteAllText(Path.Combine(salida, archivo + "vacio.txt"), "");
        // This row goes into the shared RutaPrincipal.ConexionProcesosSQlite database: setting 315
        // is the folder to send from and setting 339 the company segment of the route.
        Proceso(RutaPrincipal.ConexionProcesosSQlite, "AwsEnviarDatos", new() { [315] = salida, [339] = "EmpEnviar", [330] = "a&|b|900123|c" });
        File.WriteAllLines(Config("ProcesamientoParaAWSAPIEnviarDatos.ini"), new[] { "Procesados=true", "Vacios=false" });

        Assert.Equal(0, Program.Main(new[] { "ProcesamientoParaAwsApiEnviarDatos" }));

        // The prefix match finds the request, and the next assertion pins its full route with the
        // /xml suffix.
        var enviado = Assert.Single(Solicitudes("nra/SendENR/EmpEnviar/" + archivo));
        Assert.Equal("nra/SendENR/EmpEnviar/" + archivo + "/xml", enviado.Ruta);
        Assert.Equal("<Invoice/>", enviado.Cuerpo);
        Assert.False(File.Exists(Path.Combine(salida, archivo + ".xml")));
        // The empty .txt file is expected to be left where it is.
        Assert.True(File.Exists(Path.Combine(salida, archivo + "vacio.txt")));
    }

    [Fact]
    public void ProcesarEnvioCorreoRadianEnviaLasNotificacionesYDescartaLasDePruebas()
    {
        Credenciales("CLAVE_DESCIFRADO_PLACEHOLDER");
        Esquema("AlbeNia_FacturaElectronica/FacturaElectronicaRecepcionDocumentos");
        string cola = Moto.Cola(), nit = "RAD" + Guid.NewGuid().ToString("N").Substring(0, 8), numero = "EV" + nit;
        // The stored address has surrounding spaces and is expected to arrive trimmed, after the
        // message's own address.
        Sql("INSERT INTO AlbeNia_FacturaElectronica.FacturaElectronicaRecepcionDocumentos (EmpresaIdentificador, DireccionCorreo) VALUES (@p1, ' recepcion@empresa.test ')", nit);
        var sqs = new Sqs(Moto.Clave, Moto.Secreto, cola);
        // This message is expected to be sent; the next, with NombreAmbiente "2" and a "P" suffix,
        // is expected to be dropped.
        sqs.PublicarMensaje(new LibreriaC.Modelos.NrHalcon.DatosNotificacionesRadianDto { NumeroDocumento = numero, CodigoEvento = "030", NombreAmbiente = "1", EmpresaNitRecepcion = nit, DireccionCorreo = new() { "cliente@empresa.test" } });
        sqs.PublicarMensaje(new LibreriaC.Modelos.NrHalcon.DatosNotificacionesRadianDto { NumeroDocumento = numero + "P", NombreAmbiente = "2", DireccionCorreo = new() { "cliente@empresa.test" } });
        File.WriteAllLines(Config("EnvioNotificacionRadian.ini"), new[] { "Cola=" + cola, "IdEmpresa=EmpRadian", "TipoCorreo=Radian" });

        Assert.Equal(0, Program.Main(new[] { "ProcesarEnvioCorreoRadian" }));

        var enviado = Assert.Single(Solicitudes("halcon/notificaciones/radian"), s => s.Cuerpo.Contains(nit));
        var cuerpo = System.Text.Json.JsonSerializer.Deserialize<LibreriaC.Modelos.NrHalcon.DatosNotificacionesRadianDto>(enviado.Cuerpo);
        // IdEmpresa and TipoCorreo come from the .ini file, EnableCompressed is expected true and
        // SqsData null.
        Assert.Equal(("EmpRadian", "Radian", true, null), (cuerpo.IdEmpresa, cuerpo.TipoCorreo, cuerpo.EnableCompressed, cuerpo.SqsData));
        Assert.Equal(new[] { "cliente@empresa.test", "recepcion@empresa.test" }, cuerpo.DireccionCorreo);
        Assert.DoesNotContain(Solicitudes("halcon/notificaciones/radian"), s => s.Cuerpo.Contains(numero + "P"));
        // Both messages must leave the queue, the dropped one included.
        Assert.Equal(0, Moto.Mensajes(cola));
    }

    [Fact]
    public void NraProcesarLogsEnviaLosEventosEnLotesDe50()
    {
        string raiz = Carpeta(), documento = "LOG" + Guid.NewGuid().ToString("N").Substring(0, 8);
        Directory.CreateDirectory(Path.Combine(raiz, "Log", "Temp"));
        // Fifty-one events for one document number; the day 1 + i % 9 stays single-digit, e.g. i =
        // 8 gives day 09 and i = 9 gives day 01.
        File.WriteAllLines(Path.Combine(raiz, "Log", "eventos.txt"), Enumerable.Range(1, 51).Select(i =>
            $"{{\"Timestamp\":\"2024-05-0{1 + i % 9}T10:00:00\",\"Level\":\"Information\",\"MessageTemplate\":\"evento {i}\",\"Properties\":{{\"Evento\":{{\"DocumentoNumero\":\"{documento}\"}}}}}}"));
        File.WriteAllText(Path.Combine(raiz, "Log", "Temp", "vacio.txt"), "");
        // The config's only line is a Procesos.db path under raiz/Config, and the logs are placed
        // in raiz/Log beside it.
        string cfg = Archivo(Path.Combine(raiz, "Config", "Procesos.db"));

        Assert.Equal(0, Program.Main(new[] { "NraProcesarLogs", cfg }));

        var lotes = Solicitudes("log/Log").Where(s => s.Cuerpo.Contains(documento)).ToList();
        // Counting the document number per request body and sorting makes the check independent of
        // batch order: one batch of 50 and one of 1.
        Assert.Equal(new[] { 1, 50 }, lotes.Select(s => System.Text.RegularExpressions.Regex.Matches(s.Cuerpo, documento).Count).OrderBy(n => n));
        // Every .txt under Log is expected to be gone afterwards, including the empty file in
        // Temp.
        Assert.Empty(Directory.GetFiles(Path.Combine(raiz, "Log"), "*.txt", SearchOption.AllDirectories));
    }
}
