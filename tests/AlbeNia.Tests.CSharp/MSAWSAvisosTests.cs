/*
 * Drives AlbeNia.MSAWS's Program.Main end to end for notice, check and report processes, using a
 * local STARTTLS SMTP sink, MariaDB, per-test SQLite Procesos databases and files. Each test seeds
 * rows through Documento or Sql and writes config files, either under the program's MSAWS and
 * Email config folders or in a fresh temp folder. It builds a Procesos db with Procesos, then
 * calls Program.Main with a process name and config paths. It then asserts exit code 0, the
 * decoded mail text the sink captured, database columns, and files that were written or moved. The
 * sink swaps the process-wide certificate validation callback while it lives, so tests hold it in
 * a using block. The class's DatosConfiguracion collection keeps xUnit from running its tests in
 * parallel with others in that collection.
 */
using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Security;
using System.Net.Sockets;
using System.Runtime.CompilerServices;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using AlbeNia.BaseDatos;
using AlbeNia.Libreria;
using AlbeNia.MSAWS;
using MySqlConnector;
using Xunit;

namespace AlbeNia.Tests.CSharp;

/// <summary>
/// A local SMTP server for the tests: offers STARTTLS (004's sender turns SSL on for every port but
/// 25) with the certificate in Datos/Avisos, and keeps each message's envelope and text.
/// </summary>
internal sealed class SumideroSmtpTls : IDisposable
{
    /// <summary>
    /// Port 0 lets the OS choose a free loopback port; Puerto reads it back from LocalEndpoint once
    /// Start has run, and tests pass it into the SMTP settings.
    /// </summary>
    private readonly TcpListener escucha = new(IPAddress.Loopback, 0);
    private readonly X509Certificate2 certificado;
    private readonly RemoteCertificateValidationCallback anterior = ServicePointManager.ServerCertificateValidationCallback;
    /// <summary>
    /// Filled by the accept thread and read by the test thread; every add and copy takes a lock on
    /// the list itself.
    /// </summary>
    internal readonly List<string> Mensajes = new();
    internal int Puerto => ((IPEndPoint)escucha.LocalEndpoint).Port;

    /// <summary>
    /// CallerFilePath is filled in at compile time with this source file's path, so the pfx is
    /// found beside the test sources rather than in the build output; the pfx is opened with an
    /// empty password.
    /// </summary>
    internal SumideroSmtpTls([CallerFilePath] string f = "")
    {
        certificado = new X509Certificate2(Path.Combine(Path.GetDirectoryName(f), "Datos", "Avisos", "sumidero.pfx"), "");
        string huella = certificado.GetCertHashString();
        // The callback accepts a server certificate when it has no policy errors or when its hash
        // equals the sink's own. This lets the sender's TLS handshake succeed against the
        // self-signed sink. The c?. guard turns a null certificate into a plain mismatch.
        ServicePointManager.ServerCertificateValidationCallback = (_, c, _, e) => e == SslPolicyErrors.None || c?.GetCertHashString() == huella;
        escucha.Start();
        // The background thread accepts one client at a time and serves it to completion, so a
        // second connection waits until the first ends. When Dispose stops the listener, the
        // blocked accept throws SocketException, which ends the loop quietly. IsBackground keeps
        // this thread from holding the test process open.
        new Thread(() => { try { while (true) Atender(escucha.AcceptTcpClient()); } catch (SocketException) { } }) { IsBackground = true }.Start();
    }

    private void Atender(TcpClient cliente)
    {
        // Disposing the client when Atender returns closes the connection after QUIT or end of
        // stream.
        using var _ = cliente;
        Stream flujo = cliente.GetStream();
        var lector = new StreamReader(flujo);
        // AutoFlush sends each reply at once, because the client waits for every reply before its
        // next command; SMTP requires CRLF line ends.
        var escritor = new StreamWriter(flujo) { AutoFlush = true, NewLine = "\r\n" };
        var mensaje = new StringBuilder();
        escritor.WriteLine("220 sumidero");
        // A null line means the client closed the stream, which ends the session just as QUIT
        // does.
        for (string linea; (linea = lector.ReadLine()) != null;)
        {
            // Only the first word counts and it is upper-cased, so "ehlo host" and "EHLO host"
            // both match.
            string orden = linea.Split(' ')[0].ToUpperInvariant();
            // A "250-" line continues a multi-line reply and a "250 " line ends it. STARTTLS is
            // offered only while the stream is still plain; after the upgrade the last line is
            // plain OK, so the client does not ask again.
            if (orden == "EHLO") { escritor.WriteLine("250-sumidero"); escritor.WriteLine(flujo is SslStream ? "250 OK" : "250 STARTTLS"); }
            else if (orden == "STARTTLS")
            {
                // The 220 goes out over the plain stream; the client starts the TLS handshake only
                // after reading it.
                escritor.WriteLine("220 listo");
                // The same network stream is wrapped and the handshake is run as server with the
                // pfx certificate.
                var ssl = new SslStream(flujo);
                ssl.AuthenticateAsServer(certificado);
                flujo = ssl;
                // The reader and writer are rebuilt on the TLS stream, because the old ones are
                // bound to the plain stream and later traffic is encrypted.
                lector = new StreamReader(flujo);
                escritor = new StreamWriter(flujo) { AutoFlush = true, NewLine = "\r\n" };
            }
            else if (orden == "DATA")
            {
                // After 354, every line up to a lone "." or end of stream becomes message text,
                // and then the message is acknowledged with 250.
                escritor.WriteLine("354 fin con .");
                while ((linea = lector.ReadLine()) != null && linea != ".") mensaje.AppendLine(linea);
                escritor.WriteLine("250 recibido");
            }
            else if (orden == "QUIT") { escritor.WriteLine("221 adios"); break; }
            else { mensaje.AppendLine(linea); escritor.WriteLine("250 ok"); }
        }
        // One entry is stored per connection, not per DATA, and only after the session ends, so
        // Esperar sees a message only once its sender has quit or closed.
        lock (Mensajes) Mensajes.Add(Decodificar(mensaje.ToString()));
    }

    /// <summary>The raw text, then its base64 parts and encoded words decoded, then its quoted-printable decoded.</summary>
    private static string Decodificar(string datos)
    {
        // The raw text comes first, so tests can match undecoded headers such as "RCPT TO:" as
        // well as the decoded parts appended after it.
        var texto = new StringBuilder(datos);
        // The pattern looks for a line ending in "base64", then header lines starting with a
        // non-space, a blank line, and a run of base64-only lines. Group 1 is that run; whitespace
        // is stripped from it before it is decoded as UTF-8 and appended.
        foreach (Match m in Regex.Matches(datos, @"base64\r?\n(?:\S.*\r?\n)*\r?\n((?:[A-Za-z0-9+/=]+\r?\n)+)"))
            texto.AppendLine(Encoding.UTF8.GetString(Convert.FromBase64String(Regex.Replace(m.Groups[1].Value, @"\s", ""))));
        // RFC 2047 encoded words in UTF-8 with B encoding, as used for non-ASCII subjects, are
        // decoded and appended. This lets the accented subject text asserted in the resolutions
        // test be found.
        foreach (Match m in Regex.Matches(datos, @"=\?utf-8\?B\?([^?]+)\?=", RegexOptions.IgnoreCase))
            texto.AppendLine(Encoding.UTF8.GetString(Convert.FromBase64String(m.Groups[1].Value)));
        // Soft line breaks ("=" at line end) are removed first. Then each "=XX" with upper-case
        // hex becomes the char with that byte value. For example, "=C3=B3" becomes chars U+00C3
        // and U+00B3. The whole raw text goes through this, not only the quoted-printable parts.
        string qp = Regex.Replace(datos.Replace("=\r\n", "").Replace("=\n", ""), "=([0-9A-F]{2})", m => ((char)Convert.ToByte(m.Groups[1].Value, 16)).ToString());
        // ISO-8859-1 maps each char 0–255 back to one byte, so reading those bytes as UTF-8
        // restores multi-byte characters. In the example from the line above, the two bytes C3 B3
        // become "ó".
        texto.AppendLine(Encoding.UTF8.GetString(Encoding.GetEncoding("ISO-8859-1").GetBytes(qp)));
        return texto.ToString();
    }

    /// <summary>Waits up to five seconds for the count of messages.</summary>
    internal List<string> Esperar(int cantidad)
    {
        // The loop polls every 100 ms for at most 50 rounds, then returns whatever has arrived,
        // even if it is fewer than asked for. With a count of 0 it returns immediately with the
        // current list.
        for (int i = 0; i < 50 && Mensajes.Count < cantidad; i++) Thread.Sleep(100);
        // The copy is taken under the lock, so the caller's list does not change if the sink
        // stores more messages later.
        lock (Mensajes) return Mensajes.ToList();
    }

    public void Dispose()
    {
        // Stopping the listener ends the accept loop. Restoring the callback means later code in
        // the process no longer accepts the sink's certificate.
        escucha.Stop();
        ServicePointManager.ServerCertificateValidationCallback = anterior;
    }
}

/// <summary>
/// Issue 9, notices, checks and reports: each process run through AlbeNia.MSAWS's Program against
/// MariaDB, a Procesos db of its own, files in temp folders and the SMTP sink.
/// </summary>
[Collection("DatosConfiguracion")]
public class MSAWSAvisosTests
{
    /// <summary>
    /// No database is named here, so every statement run through Sql and Valor qualifies its tables
    /// with the database name.
    /// </summary>
    private const string Servidor = "Server=127.0.0.1;Port=3306;Uid=albenia;Pwd=albenia;";
    /// <summary>
    /// This is the connection prefix placed before "|&amp;" and a query in process settings, giving
    /// the form "MySQL|&lt;connection&gt;|&amp;&lt;sql&gt;".
    /// </summary>
    private const string Fe = "MySQL|" + Servidor + "Database=AlbeNia_FacturaElectronica;";

    /// <summary>
    /// Goes two folders up from this source file's folder to reach the repository root, where the
    /// 004_AlbeNiaLibreriaC schema scripts live.
    /// </summary>
    private static string Raiz([CallerFilePath] string f = "") => Path.GetFullPath(Path.Combine(Path.GetDirectoryName(f), "..", ".."));

    private static void Sql(string sql, params object[] valores)
    {
        using var conexion = new MySqlConnection(Servidor);
        conexion.Open();
        using var comando = new MySqlCommand(sql, conexion);
        for (int i = 0; i < valores.Length; i++) comando.Parameters.AddWithValue("@p" + i, valores[i]);
        comando.ExecuteNonQuery();
    }

    /// <summary>
    /// ExecuteScalar returns the first column of the first row, or null when there is no row;
    /// callers cast or convert the result.
    /// </summary>
    private static object Valor(string sql, params object[] valores)
    {
        using var conexion = new MySqlConnection(Servidor);
        conexion.Open();
        using var comando = new MySqlCommand(sql, conexion);
        for (int i = 0; i < valores.Length; i++) comando.Parameters.AddWithValue("@p" + i, valores[i]);
        return comando.ExecuteScalar();
    }

    /// <summary>
    /// Runs the library's schema script for a "Database/Table" name as one command text, so tables
    /// exist before rows are written.
    /// </summary>
    private static void Esquema(string baseYTabla) => Sql(File.ReadAllText(Path.Combine(Raiz(), "004_AlbeNiaLibreriaC", "src", "Esquemas", baseYTabla + ".sql")));

    /// <summary>A FacturaElectronicaDetalle row (replaced), with the other columns given as name/value pairs.</summary>
    private static void Documento(string tabla, string nit, string numero, string tipo, params object[] columnas)
    {
        // The table's schema script runs first, so Documento also works against a fresh server.
        Esquema("AlbeNia_FacturaElectronica/" + tabla);
        // Even-indexed entries of columnas are column names, cast to string, and odd-indexed
        // entries are their values. For example, Documento("T", "9", "D1", "01", "a", 5) gives
        // columns empresaIdentificador, documentoNumero, documentoTipo and a, values 9, D1, 01 and
        // 5, and placeholders @p0 to @p3.
        var nombres = new[] { "empresaIdentificador", "documentoNumero", "documentoTipo" }.Concat(columnas.Where((_, i) => i % 2 == 0).Cast<string>()).ToList();
        var valores = new object[] { nit, numero, tipo }.Concat(columnas.Where((_, i) => i % 2 == 1)).ToArray();
        // REPLACE removes any row with the same primary or unique key before inserting. Reruns
        // therefore reset a document, and columns not named fall back to their defaults.
        Sql($"REPLACE INTO AlbeNia_FacturaElectronica.{tabla} ({string.Join(",", nombres)}) VALUES ({string.Join(",", nombres.Select((_, i) => "@p" + i))})", valores);
    }

    /// <summary>
    /// Every call gets a new folder named by a GUID under the temp path, so tests never share
    /// working files.
    /// </summary>
    private static string Carpeta() => Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "avisos_" + Guid.NewGuid().ToString("N"))).FullName;

    /// <summary>
    /// Creates any missing parent folders, writes each line with a line break, and returns the path
    /// so calls can be nested in expressions.
    /// </summary>
    private static string Archivo(string ruta, params string[] lineas)
    {
        Directory.CreateDirectory(Path.GetDirectoryName(ruta));
        File.WriteAllLines(ruta, lineas);
        return ruta;
    }

    /// <summary>
    /// Backslashes in the configured root become forward slashes before Path.Combine, so these
    /// paths match the fixed folders the processes use.
    /// </summary>
    private static string MSAWS(string nombre) => Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS.Replace('\\', '/'), nombre);
    private static string Email(string nombre) => Path.Combine(RutaPrincipal.RutaConfigOEmail.Replace('\\', '/'), nombre);

    /// <summary>
    /// A Procesos db in the folder with one row per process (setting number → value), plus any other
    /// statements; returns the file that names it, as the processes take it.
    /// </summary>
    private static string Procesos(string carpeta, Dictionary<string, Dictionary<int, string>> filas, params string[] sentencias)
    {
        string db = Path.Combine(carpeta, "Procesos.db");
        // The SQLite connection string is formatted with this db path; the same string, after
        // QuitarCaracteresBS, opens the connection below.
        string conexion = string.Format(RutaPrincipal.CadenaConexionSQlite, db);
        // Procesos.sql from the test output's Config folder is run through the library's insert
        // runner to create the schema. Any non-empty return fails the test before rows are added.
        Assert.Equal("", new EjecutarInsertSql().SeleccionarInsert(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Config", "Procesos.sql")), conexion));
        using var sqlite = new SQLiteConnection(QuitarCaracteresBD.QuitarCaracteresBS(conexion));
        sqlite.Open();
        foreach (var fila in filas)
        {
            // Procesos has 361 columns: column 0 holds the dictionary key (the process name) and
            // columns 1–360 the numbered settings. Settings not given are written as empty
            // strings. For example, {[13]=mail, [348]=file} sets @p13 and @p348 and leaves the
            // other 358 settings empty.
            using var insertar = new SQLiteCommand("INSERT INTO Procesos VALUES (" + string.Join(",", Enumerable.Range(0, 361).Select(i => "@p" + i)) + ")", sqlite);
            for (int i = 0; i <= 360; i++) insertar.Parameters.AddWithValue("@p" + i, i == 0 ? fila.Key : fila.Value.TryGetValue(i, out var v) ? v : "");
            insertar.ExecuteNonQuery();
        }
        // The extra statements run after the rows, for example the Correos table and row from
        // ConfiguracionCorreo, which setting 297 then queries.
        foreach (string sentencia in sentencias) new SQLiteCommand(sentencia, sqlite).ExecuteNonQuery();
        // WriteAllText adds no trailing newline, so the file holds exactly the db path the
        // processes read.
        File.WriteAllText(Path.Combine(carpeta, "procesos.txt"), db); // read untrimmed
        return Path.Combine(carpeta, "procesos.txt");
    }

    [Fact]
    public void NotificacionDemoraProcesamientoDian_AvisaUnaVezLaDemoraYLuegoLaNormalizacion()
    {
        using var smtp = new SumideroSmtpTls();
        const string nit = "910000001";
        // Setting 13 of this process row carries the SMTP settings built by Correo, aimed at the
        // sink's port.
        string config = Procesos(Carpeta(), new() { ["NOTIFICACION FEVP RECHAZADOS"] = new() { [13] = Correo(smtp.Puerto) } });
        string carpeta = MSAWS("NotificacionDemoraProcesamientoDian");
        // The marker lives in the fixed MSAWS folder, so a leftover from an earlier run is removed
        // first. File.Delete does not fail when the file is absent.
        File.Delete(Path.Combine(carpeta, "NotificacionYaEnviada.txt"));
        // The recipients field is comma-separated, and the second address is asserted as a
        // recipient below.
        Archivo(Path.Combine(carpeta, "ConfiguracionNotificacionDemoraDian.txt"), "x|Operaciones|ops@prueba.local,soporte@prueba.local");
        // The query yields each document's delay in seconds as Diferencia, and the second line,
        // 60, is the threshold the average is compared with.
        Archivo(Path.Combine(carpeta, "NotificacionDemoraDian.ini"),
            $"SELECT TIMESTAMPDIFF(SECOND, documentoFechaEnvioDIAN, documentoFechaRespuestaDIAN) AS Diferencia FROM FacturaElectronicaDetalle WHERE empresaIdentificador = '{nit}'", "60");
        Archivo(Email("CorreoNotificacionDemoraDian.html"), "<p>{0}</p>");
        // D1 gets a delay of segundos and D2 twice that, so their average is 1.5 × segundos.
        void Tiempos(int segundos)
        {
            foreach (string numero in new[] { "D1", "D2" })
                Documento("FacturaElectronicaDetalle", nit, numero, "01", "documentoFechaEnvioDIAN", new DateTime(2024, 1, 1), "documentoFechaRespuestaDIAN", new DateTime(2024, 1, 1).AddSeconds(numero == "D1" ? segundos : segundos * 2));
        }

        // Delays of 100 s and 200 s average 150 s, which is over 60, shown in the mail as 2
        // minutes and 30 seconds.
        Tiempos(100); // average 150 s
        Assert.Equal(0, Program.Main(new[] { "NotificacionDemoraProcesamientoDian", config }));
        // The second run with the same delays must not send again; only two messages in total are
        // expected.
        Assert.Equal(0, Program.Main(new[] { "NotificacionDemoraProcesamientoDian", config }));
        // Delays of 10 s and 20 s average 15 s, under 60, so the next run sends the normalization
        // notice of 0 minutes and 15 seconds.
        Tiempos(10);
        Assert.Equal(0, Program.Main(new[] { "NotificacionDemoraProcesamientoDian", config }));

        var mensajes = smtp.Esperar(2);
        Assert.Equal(2, mensajes.Count);
        Assert.Contains("RCPT TO:<soporte@prueba.local>", mensajes[0]);
        Assert.Contains("aumento en los tiempos de respuesta de la DIAN de <B>2 minutos y 30 segundos</B>", mensajes[0]);
        Assert.Contains("se normalizaron los tiempos de respuesta de la DIAN a <B>0 minutos y 15 segundos</B>", mensajes[1]);
        // The sent marker is expected to be gone once the normalization notice has been sent.
        Assert.False(File.Exists(Path.Combine(carpeta, "NotificacionYaEnviada.txt")));
    }

    [Fact]
    public void NotificacionResolucionesAVencer_AvisaVencimientoYRangoCuandoHayDisparador()
    {
        using var smtp = new SumideroSmtpTls();
        const string nit = "910000002";
        string carpeta = Carpeta();
        // Each company line holds NIT|name|email; setting 348 below points the process at this
        // file.
        string empresas = Archivo(Path.Combine(carpeta, "empresas.txt"), $"{nit}|Empresa Resoluciones|conta@prueba.local");
        string config = Procesos(carpeta, new() { ["NOTIFICACION FEVP RECHAZADOS"] = new() { [13] = Correo(smtp.Puerto), [348] = empresas } });
        File.Delete(Path.Combine(MSAWS("NotificacionVencimientoResolucion"), nit + ".txt"));
        Archivo(Email("CorreoNotificacionResolucionesPlantilla.html"), "<p>{0}</p><p>{1}</p>");
        Esquema("AlbeNia_Configuracion/Resoluciones");
        // The range runs from 1 to 5000 under prefix SETT and ends four days from today, relative
        // to the run date so the test keeps working.
        Sql("REPLACE INTO AlbeNia_Configuracion.Resoluciones (ObligadoNit, ResolucionNumero, ResolucionFechaInicio, ResolucionFechaFin, ResolucionPrefijo, ResolucionDesde, ResolucionHasta) VALUES (@p0, '18760001', @p1, @p2, 'SETT', '1', '5000')",
            nit, DateTime.Today.AddYears(-1), DateTime.Today.AddDays(4));
        Documento("FacturaElectronicaDetalle", nit, "SETT4950", "01", "documentoPrefijo", "SETT", "ultimoAcceso", DateTime.Now);

        Assert.Equal(0, Program.Main(new[] { "NotificacionResolucionesAVencer", config, carpeta }));
        Assert.Empty(smtp.Esperar(0)); // no trigger file: notices only kept
        // The empty trigger file enables sending; the assertions below show it is deleted after
        // sending, along with the per-NIT notice file.
        File.WriteAllText(Path.Combine(carpeta, "MandarNotificacionResolucion.ini"), "");
        Assert.Equal(0, Program.Main(new[] { "NotificacionResolucionesAVencer", config, carpeta }));

        string mensaje = smtp.Esperar(1).Single();
        Assert.Contains("RCPT TO:<conta@prueba.local>", mensaje);
        Assert.Contains("FEVP - Notificacion Vencimiento Resolución Empresa Resoluciones", mensaje);
        Assert.Contains("Resolucion Número: 18760001. Fecha de Vencimiento:", mensaje);
        Assert.Contains("Prefijo Rango A Vencer: SETT. Faltantes para acabar el rango: 50.", mensaje);
        Assert.False(File.Exists(Path.Combine(carpeta, "MandarNotificacionResolucion.ini")));
        Assert.False(File.Exists(Path.Combine(MSAWS("NotificacionVencimientoResolucion"), nit + ".txt")));
    }

    [Fact]
    public void NotificacionSaltoConsecutivo_InformaLosNumerosQueFaltanYNoEstanEnLaBase()
    {
        using var smtp = new SumideroSmtpTls();
        const string nit = "910000003";
        string config = Procesos(Carpeta(), new() { ["NOTIFICACION FEVP RECHAZADOS"] = new() { [13] = Correo(smtp.Puerto) } });
        // This is the company list for gap checking, in NIT|name|email form.
        Archivo(MSAWS("ConfiguracionNotificacionSaltoConsecutivo.txt"), $"{nit}|Empresa Saltos|saltos@prueba.local");
        // The three queries are read in order: distinct prefixes, the company's documents in a
        // date window ordered by prefix, number length and number, and a check of candidate
        // missing numbers against the database.
        Archivo(MSAWS("NotificacionSaltoConsecutivoConfiguracion.ini"),
            "SELECT DISTINCT documentoPrefijo FROM FacturaElectronicaDetalle",
            "SELECT documentoNumero, documentoTipo, documentoPrefijo FROM FacturaElectronicaDetalle WHERE empresaIdentificador = @empresaIdentificador AND ultimoAcceso >= @fechaInicial AND ultimoAcceso < @fechaFinal ORDER BY documentoPrefijo, LENGTH(documentoNumero), documentoNumero",
            "SELECT documentoNumero FROM FacturaElectronicaDetalle WHERE empresaIdentificador = @empresaIdentificador AND documentoNumero IN @numeroDocumento AND documentoTipo = @documentoTipo");
        Archivo(Email("CorreoNotificacionSaltoConsecutivoPlantilla.html"), "<p>{0} {1} {2} {3}</p>{4}");
        // The documents are placed at 10:00 yesterday; the assertions show this falls inside the
        // window the process scans.
        DateTime ayer = DateTime.Today.AddDays(-1).AddHours(10);
        // SETT1, SETT2 and SETT5 in the window leave SETT3 and SETT4 as gaps.
        foreach (string numero in new[] { "SETT1", "SETT2", "SETT5" })
            Documento("FacturaElectronicaDetalle", nit, numero, "01", "documentoPrefijo", "SETT", "ultimoAcceso", ayer);
        // SETT4 exists but lies three days earlier, outside the window, so the third query finds
        // it and it is not reported, while SETT3 is reported.
        Documento("FacturaElectronicaDetalle", nit, "SETT4", "01", "documentoPrefijo", "SETT", "ultimoAcceso", ayer.AddDays(-3));

        Assert.Equal(0, Program.Main(new[] { "NotificacionSaltoConsecutivo", config }));

        string mensaje = smtp.Esperar(1).Single();
        Assert.Contains("RCPT TO:<saltos@prueba.local>", mensaje);
        Assert.Contains($"<p>{nit} 1 ", mensaje);
        Assert.Contains(">SETT3</td>", mensaje);
        Assert.DoesNotContain(">SETT4</td>", mensaje);
    }

    [Fact]
    public void FevpNotificacionRechazados_EnviaLaTablaDeRechazosDeCadaEmpresa()
    {
        using var smtp = new SumideroSmtpTls();
        const string nit = "910000004";
        string carpeta = Carpeta();
        string empresas = Archivo(Path.Combine(carpeta, "empresas.txt"), $"{nit}|Empresa Rechazos|rechazos@prueba.local");
        // The {0} is filled with the companies' NITs, and the selected columns feed the rejection
        // table in the mail.
        string consulta = Fe + "|&SELECT empresaIdentificador, documentoNumero, documentoEstadoDIANVerificacionFuncional, documentoValidacionDatos, ultimoAcceso AS fechaInicio, documentoFechaRespuestaDIAN AS fechaFin " +
                          "FROM FacturaElectronicaDetalle WHERE documentoEstadoDIAN = 'Documento Rechazado' AND empresaIdentificador IN ({0})";
        // Setting 297 carries the rejection query and 348 the company file, alongside the mail
        // settings in 13.
        string config = Procesos(carpeta, new() { ["NOTIFICACION FEVP RECHAZADOS"] = new() { [13] = Correo(smtp.Puerto), [297] = consulta, [348] = empresas } });
        Archivo(Email("CorreoNotificacionRechazadasPlantilla.html"), "<h1>{0}</h1><p>{1} {2} {3}</p>{4}");
        // SETR9 is rejected with a rule text ending in "/" and a validation message; the assertion
        // shows them joined by "<br />" in the mail.
        Documento("FacturaElectronicaDetalle", nit, "SETR9", "01", "documentoEstadoDIAN", "Documento Rechazado", "documentoEstadoDIANVerificacionFuncional", "Regla: 90 Rechazo/", "documentoValidacionDatos", "NIT errado",
            "ultimoAcceso", DateTime.Now, "documentoFechaRespuestaDIAN", DateTime.Now);
        // SETR10 is processed correctly, so the query's state filter leaves it out of the mail.
        Documento("FacturaElectronicaDetalle", nit, "SETR10", "01", "documentoEstadoDIAN", "Procesado Correctamente.");

        // The third argument names the Procesos row the process reads its settings from.
        Assert.Equal(0, Program.Main(new[] { "FevpNotificacionRechazados", config, "NOTIFICACION FEVP RECHAZADOS" }));

        string mensaje = smtp.Esperar(1).Single();
        Assert.Contains("RCPT TO:<rechazos@prueba.local>", mensaje);
        Assert.Contains("Subject: Aviso Empresa Rechazos", mensaje);
        Assert.Contains("<h1>Empresa Rechazos</h1><p>", mensaje);
        Assert.Contains("SETR9", mensaje);
        Assert.Contains("Regla: 90 Rechazo<br />NIT errado", mensaje);
        Assert.DoesNotContain("SETR10", mensaje);
    }

    /// <summary>
    /// The mail configurations table (read by setting 297 from the Procesos db): name, the 18 "|" fields
    /// (0 transport, 1 sender, 2 credentials, 3 display name, 6 server, 7 port, 12 "Ruta-" template,
    /// 15 logo), then columns 18 recipients, 19 blind copy, 20 buttons, 21, 22 log folder, 23 PDF folder, 24.
    /// </summary>
    private static string[] ConfiguracionCorreo(string nombre, int puerto, string plantilla, string log, string pdfs) => new[]
    {
        "CREATE TABLE Correos (nombre TEXT, parametros TEXT, c2 TEXT, c3 TEXT, c4 TEXT, c5 TEXT, c6 TEXT, c7 TEXT, c8 TEXT)",
        $"INSERT INTO Correos VALUES ('{nombre}', 'SMTP|facturas@prueba.local|clave|Facturacion|.|.|127.0.0.1|{puerto}|.|.|.|.|Ruta-{plantilla}|.|.|.|.|.', '', 'copia@prueba.local', '', '', '{log}', '{pdfs}', '')",
    };

    private const string Invoice = @"<Invoice xmlns=""urn:oasis:names:specification:ubl:schema:xsd:Invoice-2"" xmlns:cbc=""urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2"" xmlns:cac=""urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2"">
<cbc:ID>SETF77</cbc:ID><cbc:IssueDate>2024-05-02</cbc:IssueDate><cbc:DocumentCurrencyCode>COP</cbc:DocumentCurrencyCode>
<cac:AccountingSupplierParty><cac:Party><cac:PartyName><cbc:Name>Proveedor SA</cbc:Name></cac:PartyName><cac:PartyTaxScheme><cbc:RegistrationName>Proveedor SA</cbc:RegistrationName><cbc:CompanyID>910000005</cbc:CompanyID></cac:PartyTaxScheme></cac:Party></cac:AccountingSupplierParty>
<cac:AccountingCustomerParty><cac:Party><cac:PartyTaxScheme><cbc:RegistrationName>Cliente Ana</cbc:RegistrationName><cbc:CompanyID>810000005</cbc:CompanyID></cac:PartyTaxScheme></cac:Party></cac:AccountingCustomerParty>
<cac:PaymentMeans><cbc:PaymentDueDate>2024-06-01</cbc:PaymentDueDate></cac:PaymentMeans>
<cac:LegalMonetaryTotal><cbc:PayableAmount currencyID=""COP"">1500.50</cbc:PayableAmount></cac:LegalMonetaryTotal>
</Invoice>";

    [Fact]
    public void ProcesarEnvioCorreoFevpExitosos_EnviaElZipAlClienteYSuBuzonDeRecepcionYMarcaElDocumento()
    {
        using var smtp = new SumideroSmtpTls();
        const string nit = "910000005";
        // pdfs holds the AttachedDocument files and log is the log folder; both are written into
        // the Correos row.
        string carpeta = Carpeta(), pdfs = Directory.CreateDirectory(Path.Combine(carpeta, "pdf")).FullName, log = Path.Combine(carpeta, "log");
        string plantilla = Archivo(Path.Combine(carpeta, "plantilla.html"), "<p>{0}|{1}|{2}|{3}|{4}|{5}|{6}</p>");
        // Setting 297 has no connection before "|&", and its Correos table is created in this same
        // Procesos db. Settings 298, 299 and 303 run against MariaDB through the Fe prefix. In
        // 303, {0} is the status, {1} the NIT and {2} the number.
        string config = Procesos(carpeta, new()
        {
            ["ENVIO CORREO FEVP EXITOSOS"] = new()
            {
                [297] = "|&SELECT * FROM Correos",
                [298] = Fe + $"|&SELECT * FROM FacturaElectronicaDetalle WHERE empresaIdentificador = '{nit}' AND documentoEstadoSendGrid IS NULL",
                [299] = Fe + "|&SELECT direccionCorreo FROM FacturaElectronicaRecepcionDocumentos WHERE empresaIdentificador = '{0}'",
                [303] = Fe + "|&UPDATE FacturaElectronicaDetalle SET documentoEstadoSendGrid = {0} WHERE empresaIdentificador = '{1}' AND documentoNumero = '{2}'",
            }
        }, ConfiguracionCorreo("FEVP Avisos", smtp.Puerto, plantilla, log, pdfs));
        string xml = Archivo(Path.Combine(carpeta, "xml", "SETF77.xml"), Invoice);
        // The documents' XML name fv0910000005 is paired with ad0910000005.* in the pdf folder,
        // and the mail is expected to carry z0910000005.zip.
        File.WriteAllText(Path.Combine(pdfs, "ad0910000005.xml"), "<AttachedDocument/>");
        Pdf(Path.Combine(pdfs, "ad0910000005.pdf"), "(DocumentoNumeroPedido:P1)");
        Esquema("AlbeNia_FacturaElectronica/FacturaElectronicaRecepcionDocumentos");
        Sql("REPLACE INTO AlbeNia_FacturaElectronica.FacturaElectronicaRecepcionDocumentos (empresaIdentificador, direccionCorreo) VALUES ('810000005', 'recepcion@prueba.local')");
        // SETF78: its AttachedDocument is there, but the invoice its parameters name is not.
        File.WriteAllText(Path.Combine(pdfs, "ad0910000006.xml"), "<AttachedDocument/>");
        // In documentoParametrosEnvio the XML path is the quoted third token. SETF78's path gets
        // ".no" added and does not exist, so its status becomes "No se encontro o pudo leer XML."
        // and it sends no mail.
        foreach (string numero in new[] { "SETF77", "SETF78" })
            Documento("FacturaElectronicaDetalle", nit, numero, "01", "clienteCorreo", "ana@prueba.local", "documentoConfiguracionProcesamiento", "FEVP Avisos",
                "documentoArchivoNombreXML", numero == "SETF77" ? "fv0910000005" : "fv0910000006", "documentoParametrosEnvio", $"enviar 1 \"{(numero == "SETF77" ? xml : xml + ".no")}\" 2 3");

        Assert.Equal(0, Program.Main(new[] { "ProcesarEnvioCorreoFevpExitosos", config }));

        string mensaje = smtp.Esperar(1).Single();
        Assert.Contains("RCPT TO:<ana@prueba.local>", mensaje);
        Assert.Contains("RCPT TO:<recepcion@prueba.local>", mensaje);
        Assert.Contains("RCPT TO:<copia@prueba.local>", mensaje);
        Assert.Contains("Subject: 910000005;Proveedor SA;SETF77;01;Proveedor SA", mensaje);
        Assert.Contains("<p>Cliente Ana|810000005|Proveedor SA|SETF77|$ 1.500,50 COP|2024-05-02|2024-06-01</p>", mensaje);
        Assert.Contains("z0910000005.zip", mensaje);
        Assert.StartsWith("Procesado Adaptador: ", (string)Valor("SELECT documentoEstadoSendGrid FROM AlbeNia_FacturaElectronica.FacturaElectronicaDetalle WHERE empresaIdentificador = @p0 AND documentoNumero = 'SETF77'", nit));
        // The log file name is the configuration name wrapped as _<name>_LogCorreo.txt, inside the
        // log folder from the Correos row.
        Assert.Contains("ana@prueba.local", File.ReadAllText(Path.Combine(log, "_FEVP Avisos_LogCorreo.txt")));
        Assert.Contains("No se encontro o pudo leer XML.", (string)Valor("SELECT documentoEstadoSendGrid FROM AlbeNia_FacturaElectronica.FacturaElectronicaDetalle WHERE empresaIdentificador = @p0 AND documentoNumero = 'SETF78'", nit));
    }

    [Fact]
    public void SendNevpEmailsProcess_EnviaLaNominaAlEmpleadoYMarcaElDocumento()
    {
        using var smtp = new SumideroSmtpTls();
        const string nit = "910000006";
        string carpeta = Carpeta(), pdfs = Directory.CreateDirectory(Path.Combine(carpeta, "pdf")).FullName, log = Path.Combine(carpeta, "log");
        string plantilla = Archivo(Path.Combine(carpeta, "plantilla.html"), "<p>{0}|{1}|{2}|{3}|{4}|{5}</p>");
        string config = Procesos(carpeta, new()
        {
            ["ENVIO CORREO NEVP EXITOSOS"] = new()
            {
                [297] = "|&SELECT * FROM Correos",
                [298] = Fe + $"|&SELECT * FROM NominaElectronicaDetalle WHERE empresaIdentificador = '{nit}' AND documentoEstadoSendGrid IS NULL",
            }
        }, ConfiguracionCorreo("NEVP Avisos", smtp.Puerto, plantilla, log, pdfs));
        // The NominaIndividual root appears in the mail as "Nomina Individual".
        string xml = Archivo(Path.Combine(carpeta, "xml", "NE1.xml"), "<NominaIndividual/>");
        File.WriteAllText(Path.Combine(pdfs, "ad0910000006.xml"), "<AttachedDocument/>");
        Pdf(Path.Combine(pdfs, "ad0910000006.pdf"), "(Nomina:NE1)");
        DateTime fecha = new(2024, 5, 31);
        // clienteCorreo is a ";" list. The invalid entry is not used as a recipient but is logged
        // as "Correo Invalido: no-es-correo".
        Documento("NominaElectronicaDetalle", nit, "NE1", "102", "empresaNombre", "Empresa Nomina", "clienteNombre", "Ana", "clienteCorreo", "ana@prueba.local;no-es-correo",
            "documentoQR", "qr-ne1", "documentoFecha", fecha, "ultimoAcceso", fecha, "documentoFechaEnvioDIAN", fecha, "documentoFechaRespuestaDIAN", fecha,
            "documentoConfiguracionProcesamiento", "NEVP Avisos", "documentoArchivoNombreXML", "nie0910000006", "documentoParametrosEnvio", $"enviar 1 \"{xml}\" 2");

        Assert.Equal(0, Program.Main(new[] { "SendNevpEmailsProcess", config }));

        string mensaje = smtp.Esperar(1).Single();
        Assert.Contains("RCPT TO:<ana@prueba.local>", mensaje);
        Assert.DoesNotContain("no-es-correo>", mensaje);
        Assert.Contains($"Subject: {nit};Empresa Nomina;NE1;102", mensaje);
        Assert.Contains("<p>Ana|Empresa Nomina|NE1|Nomina Individual|2024-05-31|qr-ne1</p>", mensaje);
        Assert.Contains("z0910000006.zip", mensaje);
        Assert.StartsWith("Procesado Adaptador: ", (string)Valor("SELECT documentoEstadoSendGrid FROM AlbeNia_FacturaElectronica.NominaElectronicaDetalle WHERE empresaIdentificador = @p0", nit));
        Assert.Contains("Correo Invalido: no-es-correo", File.ReadAllText(Path.Combine(log, "_NEVP Avisos_LogCorreo.txt")));
    }

    /// <summary>An invoice PDF whose keywords name two delivery notes and its XML, and those files; returns the config file.</summary>
    private static string Mirelor(int puerto, string carpeta)
    {
        string facturas = Path.Combine(carpeta, "facturas"), remisiones = Path.Combine(carpeta, "remisiones");
        // The keywords are "(Key:value)" groups. DocumentoRemision names the delivery notes R100
        // and R101 (R100 twice), NombreXML names the XML, and the rest fill the subject, body and
        // recipients.
        Pdf(Path.Combine(facturas, "FV55.pdf"), "(DocumentoRemision:R100,R101,R100),(NombreXML:FV55),(EmpresaTipo:A),(EmpresaNit:111),(DocumentoTipoEstandar:facturadeventa)," +
            "(NombreCliente:Ana),(CUFE:cufe55),(PlazoEntrega:3 dias),(Camion:K9),(Puerta:P2),(CorreoCliente:ana@prueba.local),(CorreoAdjunto:adj@prueba.local)");
        File.WriteAllText(Path.Combine(facturas, "FV55.xml"), "<Invoice/>");
        Pdf(Path.Combine(remisiones, "R100.pdf"), "");
        Pdf(Path.Combine(remisiones, "R101.pdf"), "");
        string plantilla = Archivo(Path.Combine(carpeta, "externa.html"), "<p>{0}/{1}/{2}/{3}</p>");
        string interna = Archivo(Path.Combine(carpeta, "interna.html"), "<p>interna {0}/{1}</p>");
        // Doubled braces leave "{0} {1}" in the setting. Field 11's keys fill the subject
        // ("Factura Ana cufe55") and field 13's keys the body. The asserted body shows
        // PlazoEntrega, Camion, Puerta and CorreoAdjunto, and the recipient is CorreoClient's
        // value.
        string correo = $"SMTP|remite@prueba.local|clave|Mirelor|x|x|127.0.0.1|{puerto}|x|x|Factura {{0}} {{1}}|NombreCliente:,CUFE:|Ruta-{plantilla}|PlazoEntrega:,Camion:,Puerta:,CorreoCliente:,CorreoAdjunto:|x|x|x|x";
        string procesos = Procesos(carpeta, new() { ["MIRELOR PANAMA FACTURA"] = new() { [13] = correo } });
        // The ini lines are the invoice folder, delivery note folder, "A|B", the internal template
        // and "999". The returned "ini|procesos" string is split on "|" by the tests into the two
        // Program.Main arguments.
        return Archivo(Path.Combine(carpeta, "mirelor.ini"), facturas, remisiones, "A|B", interna, "999") + "|" + procesos;
    }

    [Fact]
    public void MirelorEnvioCorreoFacturaConRemision_EnviaFacturaRemisionesYXmlYLosBorra()
    {
        using var smtp = new SumideroSmtpTls();
        string carpeta = Carpeta();
        string[] config = Mirelor(smtp.Puerto, carpeta).Split('|');

        Assert.Equal(0, Program.Main(new[] { "MirelorEnvioCorreoFacturaConRemision", config[0], config[1] }));

        string mensaje = smtp.Esperar(1).Single();
        Assert.Contains("RCPT TO:<ana@prueba.local>", mensaje);
        Assert.Contains("Subject: Factura Ana cufe55", mensaje);
        Assert.Contains("<p>3 dias/K9/P2/adj@prueba.local</p>", mensaje);
        foreach (string adjunto in new[] { "R100.pdf", "R101.pdf", "FV55.xml", "FV55.pdf" }) Assert.Contains("name=" + adjunto, mensaje);
        // Every file under the facturas and remisiones folders is expected to be deleted once the
        // mail is sent.
        Assert.Empty(Directory.GetFiles(carpeta, "*", SearchOption.AllDirectories).Where(f => f.Contains("facturas") || f.Contains("remisiones")));
    }

    [Fact]
    public void MirelorEnvioCorreoRemision_EnviaFacturaYRemisionesSinXml()
    {
        using var smtp = new SumideroSmtpTls();
        string carpeta = Carpeta();
        string[] config = Mirelor(smtp.Puerto, carpeta).Split('|');
        // Removing R101 leaves one named delivery note missing for the first run.
        File.Delete(Path.Combine(carpeta, "remisiones", "R101.pdf"));

        Assert.Equal(0, Program.Main(new[] { "MirelorEnvioCorreoRemision", config[0], config[1] }));
        Assert.Empty(smtp.Esperar(0)); // a delivery note is missing: nothing sent, nothing deleted
        Pdf(Path.Combine(carpeta, "remisiones", "R101.pdf"), "");
        Assert.Equal(0, Program.Main(new[] { "MirelorEnvioCorreoRemision", config[0], config[1] }));

        string mensaje = smtp.Esperar(1).Single();
        foreach (string adjunto in new[] { "R100.pdf", "R101.pdf", "FV55.pdf" }) Assert.Contains("name=" + adjunto, mensaje);
        // This process attaches the invoice PDF and the delivery notes but not the XML. The XML is
        // kept on disk while the PDF is deleted.
        Assert.DoesNotContain("name=FV55.xml", mensaje);
        Assert.False(File.Exists(Path.Combine(carpeta, "facturas", "FV55.pdf")));
        Assert.True(File.Exists(Path.Combine(carpeta, "facturas", "FV55.xml")));
    }

    [Theory]
    [InlineData("ValidarArchivosProcesadosFevp")]
    [InlineData("ValidarArchivosProcesadosFevpMapeo")]
    public void ValidarArchivosProcesadosFevp_InventariaLosProcesadosYReencolaLosDemas(string proceso)
    {
        const string nit = "910000007";
        string carpeta = Carpeta();
        string entrada = Directory.CreateDirectory(Path.Combine(carpeta, "entrada")).FullName, salida = Directory.CreateDirectory(Path.Combine(carpeta, "salida")).FullName;
        string backup = Directory.CreateDirectory(Path.Combine(carpeta, "backup")).FullName;
        string db = File.ReadAllText(Procesos(carpeta, new()
        {
            ["RUTA AVISOS FEVP"] = new() { [1] = "True", [351] = "FEVP", [96] = entrada, [30] = salida, [31] = backup },
            ["RUTA AVISOS NEVP"] = new() { [1] = "True", [351] = "NEVP", [96] = entrada, [30] = backup, [31] = backup },
        }));
        // Each variant gets the real db in one place and a missing file in the other: the plain
        // process through RutaSQLiteProcesos.ini, the Mapeo one through RutaSQLite in its ini.
        // Each passes only if it reads its own source.
        File.WriteAllText(MSAWS("RutaSQLiteProcesos.ini"), proceso.EndsWith("Mapeo") ? carpeta + "/no-existe.db" : db);
        // The flags are positional key=value lines; the "x=false" lines only fill positions.
        Archivo(MSAWS("ValidarArchivosProcesados.ini"), "Mantenimiento=false", "ValidarDirectorio=true", "x=false", "MarcarPendientes=false", "x=false",
            "ErrorCorreo=false", "LimiteCola=100000000", "x=false", "Mapeo=true", "RutaSQLite=" + (proceso.EndsWith("Mapeo") ? db : carpeta + "/no-existe.db"));
        // The first line names the process even for the Mapeo variant; the third line supplies the
        // MariaDB connection.
        string config = Archivo(Path.Combine(carpeta, "config.ini"), "ValidarArchivosProcesadosFevp", "x", "CadenaConexion=" + Fe);
        Documento("FacturaElectronicaDetalle", nit, "SETV1", "01", "documentoEstadoDIAN", "Procesado Correctamente.");
        Documento("FacturaElectronicaDetalle", nit, "SETV2", "01", "documentoEstadoDIAN", "Pendiente Envio");
        // The files spell the number with a hyphen and the NIT with dots and a check digit. Even
        // so, the asserted inventory pairs doc1.txt with SETV1, which is processed in the
        // database.
        foreach (string numero in new[] { "1", "2" })
            Archivo(Path.Combine(entrada, $"doc{numero}.txt"), "Inicio", $"@FAD05 SETV-{numero}", "@FAJ21 910.000.007-1", "@FAD09 2024-05-01", "Fin");

        Assert.Equal(0, Program.Main(new[] { proceso, config }));

        Assert.Contains($"SETV1 | {Path.Combine(entrada, "doc1.txt")}", File.ReadAllText(Path.Combine(backup, "InventarioArchivosProcesados.txt")));
        // Only doc2.txt, whose document is still pending, is moved to the FEVP row's setting-30
        // folder.
        Assert.Equal(new[] { "doc2.txt" }, Directory.GetFiles(salida).Select(Path.GetFileName));
    }

    [Fact]
    public void ValidarArchivosProcesadosNomina_MueveLosArchivosDeLasNominasProcesadas()
    {
        const string nit = "910000008";
        string carpeta = Carpeta();
        string manuales = Directory.CreateDirectory(Path.Combine(carpeta, "manuales")).FullName, procesados = Directory.CreateDirectory(Path.Combine(carpeta, "procesados")).FullName;
        // The lines are the query for processed payrolls, the destination folder and the folder to
        // scan.
        Archivo(MSAWS("ReprocesoNomina.ini"), $"SELECT * FROM NominaElectronicaDetalle WHERE empresaIdentificador = '{nit}' AND documentoEstadoDIAN = 'Procesado Correctamente.'", procesados, manuales);
        string config = Archivo(Path.Combine(carpeta, "config.ini"), "ValidarArchivosProcesadosNomina", "x", "CadenaConexion=" + Fe);
        DateTime fecha = DateTime.Today;
        foreach (string numero in new[] { "NE7", "NE8", "NE9" })
            Documento("NominaElectronicaDetalle", nit, numero, "102", "documentoEstadoDIAN", numero == "NE9" ? "Documento Rechazado" : "Procesado Correctamente.",
                "documentoFecha", fecha, "ultimoAcceso", fecha, "documentoFechaEnvioDIAN", fecha, "documentoFechaRespuestaDIAN", fecha);
        // NE7 is found by the number in its name and its @NIE012 line. lote.txt has no number in
        // its name, so it carries NIT, number and type tags instead.
        Archivo(Path.Combine(manuales, $"NE7_{nit}.txt"), "@NIE012 NE7");
        Archivo(Path.Combine(manuales, "lote.txt"), $"@NIE033 {nit}", "@NIE012 NE8", "@NIE202 102");
        Archivo(Path.Combine(manuales, $"NE9_{nit}.txt"), "@NIE012 NE9");

        Assert.Equal(0, Program.Main(new[] { "ValidarArchivosProcesadosNomina", config }));

        // Ordinal ordering makes the comparison independent of how the file system lists the
        // files. NE9, which was rejected, stays in the manual folder.
        Assert.Equal(new[] { $"NE7_{nit}.txt", "lote.txt" }, Directory.GetFiles(procesados).Select(Path.GetFileName).OrderBy(n => n, StringComparer.Ordinal));
        Assert.Equal(new[] { $"NE9_{nit}.txt" }, Directory.GetFiles(manuales).Select(Path.GetFileName));
    }

    [Fact]
    public void ValidarConsecutivosProcesados_GuardaLosDocumentosQueLaReplicaNoTiene()
    {
        const string nit = "910000009";
        Documento("FacturaElectronicaDetalle", nit, "SETC1", "01", "documentoEstadoDIAN", "Procesado Correctamente.");
        Documento("FacturaElectronicaDetalle", nit, "SETC2", "01", "documentoEstadoDIAN", "Pendiente Envio");
        // Both connection strings point at the same database, so the replica query finds SETC1
        // (processed). SETC2 (pending) is not found and is written out as "NIT|number".
        string config = Archivo(Path.Combine(Carpeta(), "config.ini"),
            "consultaSQL=SELECT 1",
            $"consultaSQLData=SELECT empresaIdentificador, documentoNumero FROM FacturaElectronicaDetalle WHERE empresaIdentificador = '{nit}'",
            "consultaSQLBdReplica=SELECT documentoNumero FROM FacturaElectronicaDetalle WHERE empresaIdentificador = '{0}' AND documentoNumero = '{1}' AND documentoEstadoDIAN = 'Procesado Correctamente.'",
            "cadenaConexionFE=" + Fe, "cadenaConexionFEPrd=" + Fe);

        Assert.Equal(0, Program.Main(new[] { "ValidarConsecutivosProcesados", config }));

        Assert.Equal(new[] { nit + "|SETC2" }, File.ReadAllLines(Path.Combine(RutaPrincipal.RutaLog.Replace('\\', '/'), "FacturasErpsAExportar.txt")));
    }

    [Fact]
    public void ReporteDocumentosElectronicos_EscribeUnaFilaPorDetalleYApartaElDocumento()
    {
        string carpeta = Carpeta();
        string origen = Path.Combine(carpeta, "origen"), destino = Path.Combine(carpeta, "reportes"), reportados = Path.Combine(carpeta, "reportados");
        // The nested A/B folders check that the moved file keeps its relative path under
        // Reportados.
        Archivo(Path.Combine(origen, "A", "B", "doc1.txt"), "Inicio", "@FAD05 SETR1", "@FAD09 2024-05-01", "@DET01 uno", "@DET01 dos", "Fin");
        // In Variables, "*" marks @DET01 as a repeated detail tag: each occurrence gives a row
        // that repeats the header values. Prefijo is written as the first line of the report.
        string config = Archivo(Path.Combine(carpeta, "config.ini"), "DocumentoOrigen=" + origen, "Variables=@FAD05|@FAD09|*@DET01", "ReporteDestino=" + destino + "/",
            "Reportados=" + reportados + "/", "Prefijo=Numero;Fecha;Detalle;", "Validar=Inicio", "Separador=;", "Lineas=1");

        Assert.Equal(0, Program.Main(new[] { "ReporteDocumentosElectronicos", config }));

        string reporte = Directory.GetFiles(destino, "Reporte_*.csv").Single();
        // Detail values keep the space that follows the tag, while header values do not.
        Assert.Equal(new[] { "Numero;Fecha;Detalle;", "SETR1;2024-05-01; uno;", "SETR1;2024-05-01; dos;" }, File.ReadAllLines(reporte));
        Assert.True(File.Exists(Path.Combine(reportados, "A", "B", "doc1.txt")));
        Assert.False(File.Exists(Path.Combine(origen, "A", "B", "doc1.txt")));
    }

    [Fact]
    public void ReporteNominaDocumentosRecibidos_UneLosXmlDeAmbasCarpetasPorNumero()
    {
        string carpeta = Carpeta();
        string procesados = Path.Combine(carpeta, "api"), enviados = Path.Combine(carpeta, "nra"), reporte = Path.Combine(carpeta, "reporte.csv");
        // The same payroll, NE1, appears in both folders with different Sueldo values; only the
        // sent copy has Estado.
        Archivo(Path.Combine(procesados, "ne1.xml"), "<NominaIndividual><NumeroSecuenciaXML Numero=\"NE1\" Prefijo=\"NE\"/><Trabajador PrimerNombre=\"Ana\" Sueldo=\"1000\"/></NominaIndividual>");
        Archivo(Path.Combine(enviados, "ne1.xml"), "<NominaIndividual><NumeroSecuenciaXML Numero=\"NE1\" Prefijo=\"NE\"/><Trabajador PrimerNombre=\"Ana\" Sueldo=\"1200\"/><Estado Valor=\"Aceptado\"/></NominaIndividual>");
        Archivo(MSAWS("ReporteNominaDocumentoRecibidos.ini"), "Procesados=" + procesados, "Enviados=" + enviados, "Reporte=" + reporte);

        Assert.Equal(0, Program.Main(new[] { "ReporteNominaDocumentosRecibidos" }));

        string[] lineas = File.ReadAllLines(reporte);
        Assert.Equal(3, lineas.Length);
        // The first row has the processed values with Estado_Valor as the last column, the second
        // has the same values with Aceptado, and the third has the sent copy's values padded on
        // the other side.
        Assert.Equal("|NE1 |NE |Ana |1000 |Estado_Valor", lineas[0]);
        Assert.Equal("|NE1 |NE |Ana |1000 |Aceptado", lineas[1]);
        Assert.Equal("| NE1| NE| Ana| 1200|Aceptado", lineas[2]);
    }

    [Fact]
    public void PoblarEsquemas_CargaLosCamposYPublicaLosQueNoSonDelAdaptador()
    {
        Esquema("AlbeNia_Configuracion/Esquema_Facturas");
        // Deleting the two test ids first means the count asserted below is two only when both
        // rows were loaded by this run.
        Sql("DELETE FROM AlbeNia_Configuracion.Esquema_Facturas WHERE IdDian IN ('AVI01', 'AVI02')");
        string carpeta = Carpeta();
        // The rows are "|"-delimited; field 12 is Emisor for AVI01 and Adaptador for AVI02, and
        // only AVI01 is expected in the HTML.
        string datos = Archivo(Path.Combine(carpeta, "esquema.txt"),
            "AVI01|ns|CampoUno|Descripcion \"uno\"|A|1|10|Padre|1|@AVI01|@X|Emisor|Obs uno|v|/a/b|",
            "AVI02|ns|CampoDos|Descripcion dos|A|1|10|Padre|1|@AVI02|@X|Adaptador|Obs dos|v|/a/c|");
        // The table template's {0} receives the rows; the output is written beside it as
        // esquemaFactura.html.
        Archivo(MSAWS("CSS/Table/data-table.html"), "<table>{0}</table>");
        string config = Archivo(Path.Combine(carpeta, "config.ini"), "PoblarEsquemas", "RutaArchivo=" + datos);

        Assert.Equal(0, Program.Main(new[] { "PoblarEsquemas", config }));

        Assert.Equal(2L, Convert.ToInt64(Valor("SELECT COUNT(*) FROM AlbeNia_Configuracion.Esquema_Facturas WHERE IdDian IN ('AVI01', 'AVI02')")));
        string html = File.ReadAllText(MSAWS("CSS/Table/esquemaFactura.html"));
        Assert.Contains("<td>AVI01</td><td>CampoUno</td><td>Descripcion \"uno\"</td><td>1</td><td>@AVI01</td><td>Obs uno</td>", html);
        Assert.DoesNotContain("AVI02", html);
    }

    /// <summary>Setting 13: transport, sender, credentials, subject/name, …, server (6), port (7).</summary>
    private static string Correo(int puerto) => $"SMTP|avisos@prueba.local|clave|Aviso {{0}} {{1}}|x|x|127.0.0.1|{puerto}";

    /// <summary>
    /// Writes a one-paragraph PDF whose keywords metadata carries the "(Key:value)" text the
    /// processes read. The parent folder is created first.
    /// </summary>
    private static void Pdf(string ruta, string palabrasClave)
    {
        Directory.CreateDirectory(Path.GetDirectoryName(ruta));
        using var fs = File.Create(ruta);
        var doc = new iTextSharp.text.Document();
        iTextSharp.text.pdf.PdfWriter.GetInstance(doc, fs);
        // Keywords are set before Open, since iTextSharp writes document metadata when the
        // document is opened.
        doc.AddKeywords(palabrasClave);
        doc.Open();
        doc.Add(new iTextSharp.text.Paragraph("documento"));
        // Close finishes the PDF, and the using then closes the file stream.
        doc.Close();
    }
}
