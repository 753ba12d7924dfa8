/*
 * Runs the MSAWS program's file and tool processes end to end through Program.Main. Each test
 * builds a folder tree under raiz and, where needed, rows in MariaDB through BaseMSAWS. The
 * process name is the first argument, and a config path or config string usually follows. Every
 * test expects exit code 0 and then checks the files, database rows or mail the process left
 * behind. SumideroSmtp collects the alert mail. Factura2242 and CopiadoANri prepare and check the
 * PDF metadata runs, which also append to a shared progress file.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Runtime.CompilerServices;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using AlbeNia.Libreria;
using AlbeNia.MSAWS;
using MySqlConnector;
using Xunit;

namespace AlbeNia.Tests.CSharp;

/// <summary>MariaDB for the MSAWS tests: the product's table files and plain statements with @p0, @p1 … values.</summary>
internal static class BaseMSAWS
{
    /// <summary>
    /// The string names no database, so statements must qualify tables with their schema.
    /// </summary>
    private const string Conexion = "Server=127.0.0.1;Port=3306;Uid=albenia;Pwd=albenia;";
    /// <summary>
    /// Two levels up from this source file's folder is the repository root that holds the product's
    /// table scripts.
    /// </summary>
    private static string Raiz([CallerFilePath] string archivo = "") => Path.GetFullPath(Path.Combine(Path.GetDirectoryName(archivo), "..", ".."));

    public static void Esquema(string tabla) => Ejecutar(File.ReadAllText(Path.Combine(Raiz(), "004_AlbeNiaLibreriaC", "src", "Esquemas", tabla + ".sql")));

    /// <summary>
    /// Ejecutar runs a statement without a result; Valor returns the first column of the first row.
    /// </summary>
    public static void Ejecutar(string sql, params object[] valores) => Comando(sql, valores, c => c.ExecuteNonQuery());

    public static object Valor(string sql, params object[] valores) => Comando(sql, valores, c => c.ExecuteScalar());

    private static T Comando<T>(string sql, object[] valores, Func<MySqlCommand, T> ejecutar)
    {
        using var conexion = new MySqlConnection(Conexion);
        conexion.Open();
        using var comando = new MySqlCommand(sql, conexion);
        for (int i = 0; i < valores.Length; i++) comando.Parameters.AddWithValue("@p" + i, valores[i]);
        return ejecutar(comando);
    }
}

/// <summary>A local SMTP server that keeps each message it receives (headers and body, as sent).</summary>
internal sealed class SumideroSmtp : IDisposable
{
    private readonly TcpListener escucha;
    /// <summary>
    /// Filled by the background accept loop and read by the test thread; the loop adds each message
    /// under a lock.
    /// </summary>
    public List<string> Mensajes { get; } = new();

    public SumideroSmtp(int puerto)
    {
        // Listens on loopback only. It starts before the constructor returns, so the process under
        // test can connect at once.
        escucha = new TcpListener(IPAddress.Loopback, puerto);
        escucha.Start();
        // The loop runs in the background and serves one connection at a time.
        Task.Run(Atender);
    }

    private async Task Atender()
    {
        while (true)
        {
            TcpClient cliente;
            // Stopping the listener makes the accept call throw, which ends the loop.
            try { cliente = await escucha.AcceptTcpClientAsync(); } catch { return; }
            using (cliente)
            {
                var flujo = cliente.GetStream();
                var lector = new StreamReader(flujo, Encoding.ASCII);
                // AutoFlush sends each reply immediately, and the CRLF line ends are what SMTP
                // uses.
                var escritor = new StreamWriter(flujo, Encoding.ASCII) { AutoFlush = true, NewLine = "\r\n" };
                escritor.WriteLine("220 sumidero");
                var datos = new StringBuilder();
                bool enDatos = false;
                string linea;
                while ((linea = lector.ReadLine()) != null)
                {
                    if (enDatos)
                    {
                        // After DATA, every line up to a lone "." belongs to the message, headers
                        // included, because they travel inside DATA.
                        if (linea != ".") { datos.AppendLine(linea); continue; }
                        lock (Mensajes) Mensajes.Add(datos.ToString());
                        datos.Clear();
                        enDatos = false;
                        // Any other command gets "250 OK", so the sender's greeting and address
                        // commands always succeed.
                        escritor.WriteLine("250 guardado");
                    }
                    else if (linea.StartsWith("DATA", StringComparison.OrdinalIgnoreCase)) { enDatos = true; escritor.WriteLine("354 termine con ."); }
                    else if (linea.StartsWith("QUIT", StringComparison.OrdinalIgnoreCase)) { escritor.WriteLine("221 adios"); break; }
                    else escritor.WriteLine("250 OK");
                }
            }
        }
    }

    /// <summary>
    /// Stopping the listener ends the accept loop.
    /// </summary>
    public void Dispose() => escucha.Stop();
}

/// <summary>The file and tool processes of AlbeNia.MSAWS, run through Program.</summary>
public class MSAWSArchivosTests : IDisposable
{
    /// <summary>
    /// A fresh root per instance keeps tests from sharing folders.
    /// </summary>
    private readonly string raiz = Path.Combine(Path.GetTempPath(), "albenia_msaws_arch_" + Guid.NewGuid().ToString("N"));

    /// <summary>
    /// Builds a path under raiz from the given parts and creates it.
    /// </summary>
    private string Carpeta(params string[] partes)
    {
        string ruta = Path.Combine(new[] { raiz }.Concat(partes).ToArray());
        Directory.CreateDirectory(ruta);
        return ruta;
    }

    /// <summary>
    /// Creates the parent folder, writes one line per argument and returns the path.
    /// </summary>
    private string Archivo(string ruta, params string[] lineas)
    {
        Directory.CreateDirectory(Path.GetDirectoryName(ruta));
        File.WriteAllLines(ruta, lineas);
        return ruta;
    }

    /// <summary>
    /// Any IOException during cleanup is swallowed, so a file still held open does not fail the
    /// test.
    /// </summary>
    public void Dispose() { try { Directory.Delete(raiz, true); } catch (IOException) { } }

    [Fact]
    public void ClasificadorMueveLosArchivosDeCadaNitSinPisarLosExistentes()
    {
        string origen = Carpeta("base"), destino = Carpeta("destino");
        Archivo(Path.Combine(origen, "900720001", "sub", "a.txt"), "A");
        Archivo(Path.Combine(origen, "900720001", "b.txt"), "B nuevo");
        Archivo(Path.Combine(destino, "b.txt"), "B viejo");
        Archivo(Path.Combine(origen, "900720099", "c.txt"), "C");
        string config = Archivo(Path.Combine(raiz, "clasificador.json"),
            $"{{\"Configuraciones\":[{{\"RutaBase\":\"{origen}\",\"RutaDestino\":\"{destino}\",\"Nits\":[\"900720001\"]}}]}}");

        // The process name comes first, then the JSON config path.
        Assert.Equal(0, Program.Main(new[] { "Clasificador", config }));

        // Files from subfolders of the NIT folder are flattened into the destination.
        Assert.Equal("A", File.ReadAllText(Path.Combine(destino, "a.txt")).Trim());
        Assert.Equal("B viejo", File.ReadAllText(Path.Combine(destino, "b.txt")).Trim());
        // On a name clash the existing file stays, and the incoming one is saved under a "b_"
        // name.
        Assert.Equal("B nuevo", File.ReadAllText(Assert.Single(Directory.GetFiles(destino, "b_*.txt"))).Trim());
        // The configured NIT's source folder is emptied, while the NIT that is not listed is left
        // alone.
        Assert.Empty(Directory.GetFiles(Path.Combine(origen, "900720001"), "*", SearchOption.AllDirectories));
        Assert.True(File.Exists(Path.Combine(origen, "900720099", "c.txt")));
    }

    [Fact]
    public void ClasificadorNiloAgregaAlErpElNitDeLosArchivos()
    {
        string origen = Carpeta("nilo"), destino = Carpeta("destino");
        // Each file names its ERP in an @ERPID line and its NIT in an @NIE033 line.
        Archivo(Path.Combine(origen, "n1.txt"), "@ERPID ERP720", "@NIE033 900720002");
        Archivo(Path.Combine(origen, "n2.txt"), "@ERPID OTRO", "@NIE033 900720098");
        string config = Archivo(Path.Combine(raiz, "nilo.json"),
            $"{{\"Configuraciones\":[{{\"RutaBase\":\"{origen}\",\"RutaDestino\":\"{destino}\",\"Nits\":[],\"ERPId\":\"ERP720\"}}]}}");

        Assert.Equal(0, Program.Main(new[] { "ClasificadorNilo", config }));

        // The process writes the new NIT back into the config file itself, and only for files
        // whose ERP matches ERPId.
        string json = File.ReadAllText(config);
        Assert.Contains("\"900720002\"", json);
        Assert.DoesNotContain("900720098", json);
    }

    [Fact]
    public void RegistroDeResolucionesRegistraLasNumeracionesDeNotasUnaSolaVez()
    {
        const string nit = "900720003";
        BaseMSAWS.Esquema("AlbeNia_Configuracion/Resoluciones");
        BaseMSAWS.Ejecutar("DELETE FROM AlbeNia_Configuracion.Resoluciones WHERE ObligadoNit = @p0", nit);
        string origen = Carpeta("resoluciones");
        // A folder named after a NIT gets resolution rows. A folder named "sinnit" gets none.
        Carpeta("resoluciones", nit);
        Carpeta("resoluciones", "sinnit");
        string config = Archivo(Path.Combine(raiz, "resoluciones.json"),
            $"{{\"Configuraciones\":[{{\"RutaBase\":\"{origen}\",\"RutaDestino\":\"{origen}\",\"Nits\":[]}}]}}");

        // The second run checks that registering again adds no duplicates.
        Assert.Equal(0, Program.Main(new[] { "RegistroDeResoluciones", config }));
        Assert.Equal(0, Program.Main(new[] { "RegistroDeResoluciones", config }));

        // Exactly the NI and NIA prefixes are present, once each.
        Assert.Equal("NI,NIA", BaseMSAWS.Valor("SELECT GROUP_CONCAT(ResolucionPrefijo ORDER BY ResolucionPrefijo) FROM AlbeNia_Configuracion.Resoluciones WHERE ObligadoNit = @p0", nit));
        // COUNT(*) comes back as a long, hence 0L.
        Assert.Equal(0L, BaseMSAWS.Valor("SELECT COUNT(*) FROM AlbeNia_Configuracion.Resoluciones WHERE ObligadoNit = 'sinnit'"));
    }

    [Fact]
    public void AsignadorNitAsociadoMarcaNominasYFacturasConElErp()
    {
        BaseMSAWS.Esquema("AlbeNia_FacturaElectronica/FacturaElectronicaDetalle");
        BaseMSAWS.Esquema("AlbeNia_FacturaElectronica/NominaElectronicaDetalle");
        // The same column list serves both tables. The last value is the processing configuration,
        // which the NIT-less ERP entry searches.
        const string campos = "(empresaIdentificador, documentoNumero, documentoTipo, documentoFecha, ultimoAcceso, documentoFechaEnvioDIAN, documentoFechaRespuestaDIAN, documentoEstadoDIAN, documentoConfiguracionProcesamiento) VALUES (@p0, @p1, '01', NOW(), NOW(), NOW(), NOW(), @p2, @p3)";
        BaseMSAWS.Ejecutar("REPLACE INTO AlbeNia_FacturaElectronica.NominaElectronicaDetalle " + campos, "900720004", "NE1", "Procesado Correctamente.", "");
        BaseMSAWS.Ejecutar("REPLACE INTO AlbeNia_FacturaElectronica.FacturaElectronicaDetalle " + campos, "900720004", "FE1", "Procesado Correctamente.", "");
        BaseMSAWS.Ejecutar("REPLACE INTO AlbeNia_FacturaElectronica.FacturaElectronicaDetalle " + campos, "900720005", "FE2", "Documento Rechazado", "NRA API - ERP7205");
        BaseMSAWS.Ejecutar("REPLACE INTO AlbeNia_FacturaElectronica.FacturaElectronicaDetalle " + campos, "900720005", "FE3", "En proceso", "NRA API - ERP7205");
        // Each config names a connection, a query that gets the NIT in @parametro1 and the ERP in
        // @parametro2 and picks only untagged rows, and a list of ERP entries.
        string Config(string nombre, string tabla, string erps) => Archivo(Path.Combine(raiz, nombre),
            $"{{\"ConexionString\":\"Server=127.0.0.1;Database=AlbeNia_FacturaElectronica;Uid=albenia;Pwd=albenia;\",\"SelectQuery\":\"SELECT * FROM {tabla} WHERE empresaIdentificador=@parametro1 AND (empresaNitAsociado IS NULL OR empresaNitAsociado<>@parametro2)\",\"Configuraciones\":[{erps}]}}");

        // Several config files are handled in a single run, each against its own table.
        Assert.Equal(0, Program.Main(new[] { "AsignadorNitAsociado",
            Config("nomina.json", "NominaElectronicaDetalle", "{\"Nits\":[\"900720004\"],\"ERPId\":\"ERP7204\"}"),
            Config("factura.json", "FacturaElectronicaDetalle", "{\"Nits\":[\"900720004\"],\"ERPId\":\"ERP7204\"},{\"ERPId\":\"ERP7205\"}") }));

        // The LIKE limits the lookup to the NITs this test inserted.
        string Asociado(string tabla, string numero) => BaseMSAWS.Valor($"SELECT empresaNitAsociado FROM AlbeNia_FacturaElectronica.{tabla} WHERE documentoNumero = @p0 AND empresaIdentificador LIKE '90072000%'", numero) as string;
        Assert.Equal("ERP7204", Asociado("NominaElectronicaDetalle", "NE1"));
        Assert.Equal("ERP7204", Asociado("FacturaElectronicaDetalle", "FE1"));
        // Without Nits, only the ERP's finished documents (accepted or rejected) are tagged.
        Assert.Equal("ERP7205", Asociado("FacturaElectronicaDetalle", "FE2"));
        Assert.Null(Asociado("FacturaElectronicaDetalle", "FE3"));
    }

    [Fact]
    public void SegregadorSeparaPorPrefijoDeLaLineaFAB10()
    {
        string origen = Carpeta("seg"), d1 = Carpeta("seg1"), d2 = Carpeta("seg2");
        // The @FAB10 line carries the prefix that decides where each file goes.
        Archivo(Path.Combine(origen, "a.txt"), "@FAD05 SETP1", "@FAB10 SETP");
        Archivo(Path.Combine(origen, "b.txt"), "@FAD05 FV2", "@FAB10 FV");
        string config = Archivo(Path.Combine(raiz, "segregador.json"),
            $"{{\"Configuraciones\":[{{\"CarpetaOrigen\":\"{origen}\",\"Nit\":\"900720006\",\"CarpetaDestino1\":\"{d1}\",\"CarpetaDestino2\":\"{d2}\",\"Prefijos\":[\" SETP \"]}}]}}");

        // The configured prefix " SETP " has spaces and still matches "SETP". Matching files go to
        // CarpetaDestino1, the rest to CarpetaDestino2, and the source is emptied.
        Assert.Equal(0, Program.Main(new[] { "Segregador", config }));

        Assert.True(File.Exists(Path.Combine(d1, "a.txt")));
        Assert.True(File.Exists(Path.Combine(d2, "b.txt")));
        Assert.Empty(Directory.GetFiles(origen));
    }

    [Fact]
    public void BalanceadorArchivosRepartePorPartesYGuardaLaCopiaSinFirma()
    {
        const string nit = "900720007";
        BaseMSAWS.Esquema("AlbeNia_FacturaElectronica/FacturaElectronicaDetalle");
        // Only FB1 has a row, and that row supplies the XML file name used for the unsigned copy.
        BaseMSAWS.Ejecutar("REPLACE INTO AlbeNia_FacturaElectronica.FacturaElectronicaDetalle (empresaIdentificador, documentoNumero, documentoTipo, documentoArchivoNombreXML) VALUES (@p0, 'FB1', '01', 'face_f0900720007FB1')", nit);
        string origen = Carpeta("bal", "entrada"), sinFirma = Carpeta("bal", "sinfirma");
        foreach (string n in new[] { "FB1", "FB2", "FB3" })
            File.WriteAllText(Path.Combine(origen, n + ".xml"), Convert.ToBase64String(Encoding.UTF8.GetBytes($"<Invoice>{n}</Invoice>")));
        // Pipe-separated fields: source folder, number of parts (2), two flags, unsigned-copy
        // folder, table and NIT.
        string config = Archivo(Path.Combine(raiz, "balanceador.ini"), $"Balanceo={origen}|2|true|{sinFirma}|FacturaElectronicaDetalle|{nit}|true");

        Assert.Equal(0, Program.Main(new[] { "BalanceadorArchivos", config }));

        Assert.Empty(Directory.GetFiles(origen));
        // Three files go to the parts "<origen>1" and "<origen>2", and the first part gets two of
        // them.
        Assert.Equal(2, Directory.GetFiles(origen + "1").Length);
        Assert.Equal("<Invoice>FB3</Invoice>", File.ReadAllText(Directory.GetFiles(origen + "1").Concat(Directory.GetFiles(origen + "2")).Single(a => a.EndsWith("FB3.xml"))));
        // The copy is named after documentoArchivoNombreXML with "_SinFirma.xml" appended.
        Assert.Equal("<Invoice>FB1</Invoice>", File.ReadAllText(Path.Combine(sinFirma, "face_f0900720007FB1_SinFirma.xml")));
    }

    [Fact]
    public void WappCopiarMueveLosArchivosDeLaExtension()
    {
        string origen = Carpeta("wapp"), destino = Carpeta("wappdestino");
        Archivo(Path.Combine(origen, "a.xml"), "nuevo");
        Archivo(Path.Combine(origen, "b.txt"), "queda");
        Archivo(Path.Combine(destino, "a.xml"), "viejo");

        // Pipe-separated fields: a number, the source, the destination with a trailing slash, and
        // the extension without a dot.
        Assert.Equal(0, Program.Main(new[] { "WappCopiar", $"1|{origen}|{destino}/|xml" }));

        // An existing destination file is overwritten, and files with other extensions stay in the
        // source.
        Assert.Equal("nuevo", File.ReadAllText(Path.Combine(destino, "a.xml")).Trim());
        Assert.Equal(new[] { "b.txt" }, Directory.GetFiles(origen).Select(Path.GetFileName));
    }

    // In production the program is a Windows executable; here /usr/bin/touch stands in its place,
    // so the run shows which entries start it and with what arguments.
    [Fact]
    public void EjecutarProcesosConPrioridadArrancaSoloLasEntradasConArchivosPendientes()
    {
        string conArchivos = Carpeta("prio", "pendientes"), vacia = Carpeta("prio", "vacia");
        Archivo(Path.Combine(conArchivos, "f.txt"), "x");
        string marca1 = Path.Combine(raiz, "marca1"), marca2 = Path.Combine(raiz, "marca2");
        Directory.CreateDirectory(RutaPrincipal.RutaConfigOProcesosactivos);
        // Deleting the marker first keeps a file left by an earlier run from satisfying the check.
        File.Delete(RutaPrincipal.RutaConfigOProcesosactivos + "EP01.txt");
        // The first line is the program to start. Each later line is "argument|folder", and an
        // entry starts only if its folder has files.
        Archivo(RutaPrincipal.RutaConfigOEjecutarConPrioridad, "/usr/bin/touch", $"{marca1}|{conArchivos}", $"{marca2}|{vacia}");

        Assert.Equal(0, Program.Main(new[] { "EjecutarProcesosConPrioridad" }));

        // The started process runs asynchronously, so the test polls up to 50 × 100 ms, which is 5
        // seconds.
        for (int i = 0; i < 50 && !File.Exists(marca1); i++) Thread.Sleep(100);
        Assert.True(File.Exists(marca1));
        Assert.False(File.Exists(marca2));
        // The process-active marker is numbered by entry: EP01 for the first. There is no EP02,
        // because the second folder is empty.
        Assert.True(File.Exists(RutaPrincipal.RutaConfigOProcesosactivos + "EP01.txt"));
        Assert.False(File.Exists(RutaPrincipal.RutaConfigOProcesosactivos + "EP02.txt"));
    }

    [Fact]
    public void GenerarArchivosTXTNumeraCadaCopiaDeLaPlantilla()
    {
        string salida = Carpeta("txt");
        string plantilla = Archivo(Path.Combine(raiz, "plantilla.ps"), "@FAB10 SETP", "@FAD05 SETP1", "@FAJ01 x");
        // Configuration lines, in order: two numbers, the output folder, the template path and the
        // prefix.
        Archivo(RutaPrincipal.RutaConfigOConfigMSAWS + "GenerarArchivosTXT.ini", "10", "1", salida, plantilla, "SETP");

        Assert.Equal(0, Program.Main(new[] { "GenerarArchivosTXT" }));

        // The run produces two copies, numbered 11 and 12.
        Assert.Equal(new[] { "SETP11.ps", "SETP12.ps" }, Directory.GetFiles(salida).Select(Path.GetFileName).OrderBy(a => a));
        // Only the number in the @FAD05 line changes to match the file name; all other lines are
        // copied unchanged.
        Assert.Equal(new[] { "@FAB10 SETP", "@FAD05 SETP12", "@FAJ01 x" }, File.ReadAllLines(Path.Combine(salida, "SETP12.ps")));
    }

    [Fact]
    public void ModificarDatos18ReescribeLasCabecerasYGuardaElConsecutivo()
    {
        string origen = Carpeta("m18", "origen"), destino = Carpeta("m18", "destino");
        // The input sits in a Procesados subfolder, and the output is expected under Originales in
        // the destination.
        Archivo(Path.Combine(origen, "A", "Procesados", "f1.txt"), "@FAB05 1", "@FAD05 X1", "@FAB10 PRE", "@OTRO y");
        string config = Archivo(Path.Combine(raiz, "m18.ini"), "RutaOrigen=" + origen, "RutaDestino=" + destino, "ConsecutivoInicial=40", "ConsecitivoActual=41");

        Assert.Equal(0, Program.Main(new[] { "ModificarDatos18", config }));

        // @FAB05 gets a fixed resolution number. @FAD05 gets the SETT prefix plus the stored 41 +
        // 1 = 42. @FAB10 becomes SETT, and other lines pass through.
        Assert.Equal(new[] { "@FAB05 18760000001", "@FAD05 SETT42", "@FAB10 SETT", "@OTRO y" },
            File.ReadAllLines(Path.Combine(destino, "A", "Originales", "f1.txt")));
        // The fourth configuration line is rewritten with the consecutive just used.
        Assert.Equal("ConsecitivoActual=42", File.ReadAllLines(config)[3]);
    }

    // bd-procesamiento.example, s3.amazonaws.com and smtp.dreamhost.com resolve to 127.0.0.1
    // (tests/servicios.sh): the database port answers here, the S3 one does not.
    [Fact]
    public void PuertosAbiertosAvisaPorCorreoDeLosPuertosCerrados()
    {
        Directory.CreateDirectory(RutaPrincipal.RutaConfigOEmail);
        // The alert mail template has two placeholders, {0} and {1}.
        File.WriteAllText(RutaPrincipal.RutaConfigOEmail + "CorreoNotificacionPuertosCerradosPlantilla.html", "<p>{0}</p><div>{1}</div>");
        // A listener on 33060 makes the database port answer during the run.
        var bd = new TcpListener(IPAddress.Loopback, 33060);
        bd.Start();
        try
        {
            // The SMTP sink listens on port 25 for the alert.
            using var smtp = new SumideroSmtp(25);
            Assert.Equal(0, Program.Main(new[] { "PuertosAbiertos" }));

            // All closed ports are reported in exactly one message.
            string mensaje = Assert.Single(smtp.Mensajes);
            Assert.Contains("To: alertas@notificaciones.example", mensaje);
            Assert.Contains("Subject: ALERTA! - NRA - Notificacion Puertos Cerrados.", mensaje);
            Assert.Contains("Unknown host - s3.amazonaws.com - Puerto: 4430", mensaje);
            // The database host does not appear, because its port answered.
            Assert.DoesNotContain("bd-procesamiento", mensaje);
        }
        finally { bd.Stop(); }
    }
    // Under Mono (MONO_IOMAP=all) the code's progress share \\192.168.0.102\NRA_Temp is the local
    // folder /192.168.0.102/NRA_Temp of this machine: nothing goes to that address.
    private static readonly string detalle = Path.Combine(Path.GetFullPath(@"\\192.168.0.102\NRA_Temp"), "DetalleProcesamiento.txt");

    /// <summary>
    /// Lays out &lt;month&gt;/&lt;nit&gt;/&lt;number&gt; with a one-page PDF named
    /// "Factura-&lt;number&gt;_1.pdf" and an XML named "face_f0&lt;nit&gt;&lt;number&gt;.xml". It
    /// returns the path of the run's ini file.
    /// </summary>
    private string Factura2242(string carpetaMes, string nit, string numero)
    {
        string carpeta = Carpeta(carpetaMes, nit, numero);
        // Disposing the document closes the PDF before the file stream is released, so the file is
        // complete when the run reads it.
        using (var flujo = File.Create(Path.Combine(carpeta, $"Factura-{numero}_1.pdf")))
        using (var pdf = new iTextSharp.text.Document())
        {
            iTextSharp.text.pdf.PdfWriter.GetInstance(pdf, flujo);
            pdf.Open();
            pdf.Add(new iTextSharp.text.Paragraph(numero));
        }
        // The XML gives the prefix FE, the payable total 119.00, the customer id, the person's
        // names and the city that the metadata draws on.
        File.WriteAllText(Path.Combine(carpeta, $"face_f0{nit}{numero}.xml"),
            "<fe:Invoice xmlns:fe=\"http://www.dian.gov.co/contratos/facturaelectronica/v1\" xmlns:cac=\"urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2\" xmlns:cbc=\"urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2\" xmlns:ext=\"urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2\" xmlns:sts=\"http://www.dian.gov.co/contratos/facturaelectronica/v1/Structures\">"
            + "<ext:UBLExtensions><ext:UBLExtension><ext:ExtensionContent><sts:DianExtensions><sts:InvoiceControl><sts:AuthorizedInvoices><sts:Prefix>FE</sts:Prefix><sts:From>1</sts:From><sts:To>999</sts:To></sts:AuthorizedInvoices></sts:InvoiceControl></sts:DianExtensions></ext:ExtensionContent></ext:UBLExtension></ext:UBLExtensions>"
            + $"<cbc:ID>{numero}</cbc:ID><cbc:IssueDate>2021-03-05</cbc:IssueDate><cbc:IssueTime>10:20:30</cbc:IssueTime><cbc:DocumentCurrencyCode>COP</cbc:DocumentCurrencyCode><cac:OrderReference><cbc:ID>OC9</cbc:ID></cac:OrderReference>"
            + "<fe:AccountingCustomerParty><fe:Party><cac:PartyIdentification><cbc:ID>800123</cbc:ID></cac:PartyIdentification><fe:PhysicalLocation><fe:Address><cbc:Department>Antioquia</cbc:Department><cbc:CityName>Medellin</cbc:CityName><cac:AddressLine><cbc:Line>Calle 1</cbc:Line></cac:AddressLine></fe:Address></fe:PhysicalLocation>"
            + "<fe:PartyTaxScheme><cbc:TaxLevelCode>2</cbc:TaxLevelCode></fe:PartyTaxScheme><fe:Person><cbc:FirstName>Ana</cbc:FirstName><cbc:FamilyName>Rios</cbc:FamilyName></fe:Person></fe:Party></fe:AccountingCustomerParty>"
            + "<fe:LegalMonetaryTotal><cbc:LineExtensionAmount currencyID=\"COP\">100.00</cbc:LineExtensionAmount><cbc:TaxExclusiveAmount currencyID=\"COP\">19.00</cbc:TaxExclusiveAmount><cbc:PayableAmount currencyID=\"COP\">119.00</cbc:PayableAmount></fe:LegalMonetaryTotal></fe:Invoice>");
        Directory.CreateDirectory(Path.GetDirectoryName(detalle));
        // Appending empty text creates the progress file without erasing lines already in it.
        File.AppendAllText(detalle, "");
        // Metadatos placeholders are filled by position from the XML data. Title and Author are
        // fixed, and the year range covers the folders the test builds.
        return Archivo(Path.Combine(raiz, "metadata.ini"), "RutaRaiz=" + Path.Combine(raiz, "agr"), "RutaDestino=" + Carpeta("nri"),
            "Metadatos=tipo={0};numero={1};prefijo={2};total={16};cliente={23};nombre={24};ciudad={27}", "MetadatosTitulo=Factura", "MetadatosAutor=AlbeNia", "AñoInicio=2021", "AñoFin=2021");
    }

    /// <summary>
    /// Checks that the XML and PDF reached the nri folder under the
    /// "face_f0&lt;nit&gt;&lt;number&gt;" name, carrying the expected PDF info fields.
    /// </summary>
    private void CopiadoANri(string nit, string numero)
    {
        Assert.True(File.Exists(Path.Combine(raiz, "nri", $"face_f0{nit}{numero}.xml")));
        var pdf = new iTextSharp.text.pdf.PdfReader(Path.Combine(raiz, "nri", $"face_f0{nit}{numero}.pdf"));
        Assert.Equal(("Factura", "AlbeNia"), (pdf.Info["Title"], pdf.Info["Author"]));
        // As expected here, {0} is "facturadeventa", {16} the payable total, {23} the customer id,
        // {24} first and family name joined by a space, and {27} the city.
        Assert.Equal($"tipo=facturadeventa;numero={numero};prefijo=FE;total=119.00;cliente=800123;nombre=Ana Rios;ciudad=Medellin", pdf.Info["Subject"]);
    }

    [Fact]
    public void AgregarMetadaDesdeXmlLlevaLaFacturaALosMetadatosDelPdfUnaVezPorMes()
    {
        // Builds the layout under agr/<year>/<month>.
        string config = Factura2242(Path.Combine("agr", "2021", "03"), "900720010", "FE100");

        Assert.Equal(0, Program.Main(new[] { "AgregarMetadaDesdeXml", config }));
        CopiadoANri("900720010", "FE100");
        // The progress file gets one line for the month folder.
        Assert.Contains(Path.Combine(raiz, "agr", "2021", "03") + " | 1 | 1", File.ReadAllLines(detalle));

        // The PDF is deleted and the run repeated. It is not copied again, because a month already
        // recorded is skipped.
        File.Delete(Path.Combine(raiz, "nri", "face_f0900720010FE100.pdf"));
        Assert.Equal(0, Program.Main(new[] { "AgregarMetadaDesdeXml", config }));
        Assert.False(File.Exists(Path.Combine(raiz, "nri", "face_f0900720010FE100.pdf")));
    }

    [Fact]
    public void AgregarMetadaDesdeXml2242ProcesaCadaSubcarpetaDelMes()
    {
        string config = Factura2242(Path.Combine("agr", "2021", "04"), "900720011", "FE200");

        // This variant works one NIT subfolder at a time inside the month, and its progress line
        // names that subfolder.
        Assert.Equal(0, Program.Main(new[] { "AgregarMetadaDesdeXml2242", config }));
        CopiadoANri("900720011", "FE200");
        Assert.Contains(Path.Combine(raiz, "agr", "2021", "04", "900720011") + " | 1 | 1", File.ReadAllLines(detalle));
    }
}
