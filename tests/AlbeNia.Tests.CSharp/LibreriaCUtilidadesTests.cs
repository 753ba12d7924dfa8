/*
 * Tests the library's helpers for file copying and deletion, zip, JSON, hashing, certificate,
 * encoding detection, Excel and FTP. Each test works on files in a temporary folder that belongs
 * to its own instance and that Dispose deletes. The separate LibreriaCParametrosConsultaTests
 * class checks how document number and type are pulled from report text according to configuration
 * slot 350. It shares the DatosConfiguracion collection because it clears that shared list.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Text;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC;
using AlbeNia.LibreriaC.FTP;
using AlbeNia.LibreriaC.ReportesExcel;
using AlbeNia.LibreriaC.Utilidades;
using NPOI.HSSF.UserModel;
using Xunit;
using LeerArchivos = AlbeNia.LibreriaC.Utilidades.LeerArchivos;

namespace AlbeNia.Tests.CSharp;

public class LibreriaCUtilidadesTests : IDisposable
{
    /// <summary>
    /// xUnit creates an instance per test, so every test gets its own folder. Dispose removes it
    /// recursively.
    /// </summary>
    private readonly string carpeta = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "libcu_" + Guid.NewGuid().ToString("N"))).FullName;

    public void Dispose() => Directory.Delete(carpeta, true);

    /// <summary>
    /// Writes a file into the test folder, creating or overwriting it, and returns its full path.
    /// </summary>
    private string Archivo(string nombre, string texto = "x")
    {
        string ruta = Path.Combine(carpeta, nombre);
        File.WriteAllText(ruta, texto);
        return ruta;
    }

    /// <summary>
    /// Properties of mixed types show how LeerJson converts JSON numbers and quoted strings.
    /// </summary>
    public class Registro
    {
        public string Nit { get; set; }
        public short Tipo { get; set; }
        public bool Activo { get; set; }
        public decimal Valor { get; set; }
    }

    [Fact]
    public void LeerJsonAceptaNumerosYTextosEntreComillas()
    {
        // The number 900123 becomes a string, and the quoted "5", "true" and "1234.50" become
        // short, bool and decimal.
        var r = LeerArchivos.LeerJson<Registro>("{\"Nit\": 900123, \"Tipo\": \"5\", \"Activo\": \"true\", \"Valor\": \"1234.50\"}");
        Assert.Equal("900123", r.Nit);
        Assert.Equal((short)5, r.Tipo);
        Assert.True(r.Activo);
        Assert.Equal(1234.50m, r.Valor);
        // Unrecognised boolean text gives false instead of throwing, and the rest of the object
        // still reads.
        Assert.False(LeerArchivos.LeerJson<Registro>("{\"Activo\": \"quizas\", \"Tipo\": 7}").Activo);
    }

    [Fact]
    public void ProcesarArchivos_CopiaSobreescribiendoYCreaLaCarpeta()
    {
        string destino = Archivo("destino.txt", "viejo");
        // An existing destination file is overwritten with the source content.
        ProcesarArchivos.CopiarArchivos(Archivo("origen.txt", "nuevo"), destino, "origen.txt");
        Assert.Equal("nuevo", File.ReadAllText(destino));
        // A missing source copies nothing and raises no exception.
        ProcesarArchivos.CopiarArchivos(Path.Combine(carpeta, "falta.txt"), Path.Combine(carpeta, "otro.txt"), "falta.txt");
        Assert.False(File.Exists(Path.Combine(carpeta, "otro.txt")));
        string nueva = Path.Combine(carpeta, "a", "b");
        // Creates every missing level of a nested path.
        ProcesarArchivos.ValidarDirectorio(nueva);
        Assert.True(Directory.Exists(nueva));
    }

    [Fact]
    public void ComprimirArchivos_ComprimeYDescomprimeSinLosQueFaltan()
    {
        string zip = Path.Combine(carpeta, "paquete.zip"), salida = Path.Combine(carpeta, "salida");
        // The missing third path is skipped, so the archive holds only the two existing files.
        ComprimirArchivos.ComprimirArchivoZip(zip, Archivo("factura.xml", "<xml/>"), Archivo("factura.pdf", "%PDF"), Path.Combine(carpeta, "falta.txt"));
        ComprimirArchivos.DescomprimirZip(zip, salida);
        Assert.Equal(new[] { "factura.pdf", "factura.xml" }, Directory.GetFiles(salida).Select(Path.GetFileName).OrderBy(n => n));
        Assert.Equal("<xml/>", File.ReadAllText(Path.Combine(salida, "factura.xml")));
        // Extracting again over files that already exist throws IOException instead of overwriting
        // them.
        Assert.Throws<IOException>(() => ComprimirArchivos.DescomprimirZip(zip, salida));
        // Calling with no files throws ArgumentException, and so does a blank destination folder.
        Assert.Throws<ArgumentException>(() => ComprimirArchivos.ComprimirArchivoZip(zip));
        Assert.Throws<ArgumentException>(() => ComprimirArchivos.DescomprimirZip(zip, " "));
    }

    [Fact]
    public void EncriptarSHA384_DaElResumenEnHexadecimalMinuscula()
    {
        // The result is lowercase hex with no separators: 96 characters for SHA-384's 48-byte
        // digest.
        Assert.Equal("cb00753f45a35e8bb5a03d699ac65007272c32ab0eded1631a8b605a43ff5bed8086072ba1e7cc2358baeca134c825a7", EncriptarSHA384.GenerateHash("abc"));
    }

    [Fact]
    public void LeerCertificadoDigital_DevuelveElVencimientoOVacioConOtraClave()
    {
        // The certificate and its password come from the helper of the mail and PDF test class.
        string certificado = LibreriaCCorreoPdfTests.Certificado(carpeta);
        string vence = new LeerCertificadoDigital().LeerParametrosCertificadoDigital(certificado, LibreriaCCorreoPdfTests.ClaveCertificado, "x.txt", "1");
        // The expiry comes back as text in local time, so it is parsed before being compared with
        // the UTC instant converted to local.
        Assert.Equal(new DateTime(2031, 5, 6, 0, 0, 0, DateTimeKind.Utc).ToLocalTime(), DateTime.Parse(vence));
        // A wrong password gives an empty string instead of an exception.
        Assert.Equal("", new LeerCertificadoDigital().LeerParametrosCertificadoDigital(certificado, "otra", "x.txt", "1"));
    }

    [Fact]
    public void EncontrarEncodingArchivo_LeeLaMarcaDeOrden()
    {
        // Writes the given byte-order mark followed by the same four bytes each time, so only the
        // mark differs between cases.
        string Con(string nombre, params byte[] bytes) { string ruta = Path.Combine(carpeta, nombre); File.WriteAllBytes(ruta, bytes.Concat(new byte[] { 0x41, 0, 0x42, 0 }).ToArray()); return ruta; }
        Assert.Equal(Encoding.UTF8, EncontrarEncodingArchivo.GetFileEncoding(Con("utf8", 0xEF, 0xBB, 0xBF)));
        Assert.Equal(Encoding.BigEndianUnicode, EncontrarEncodingArchivo.GetFileEncoding(Con("be", 0xFE, 0xFF)));
        // Little-endian UTF-16 is compared by code page; Encoding.Unicode reports 1200.
        Assert.Equal(1200, EncontrarEncodingArchivo.GetFileEncoding(Con("le", 0xFF, 0xFE)).CodePage);
        // A file without a mark falls back to Encoding.Default.
        Assert.Equal(Encoding.Default, EncontrarEncodingArchivo.GetFileEncoding(Con("sin")));
    }

    [Fact]
    public void EliminarArchivos_BorraSoloLaExtensionPedida()
    {
        Archivo("a.tmp");
        Archivo("b.tmp");
        string queda = Archivo("c.txt");
        // The extension is given without a dot, and only the matching .tmp files go.
        EliminarArchivos.EliminarArchivosConExtensionDeCarpeta(carpeta, "tmp");
        Assert.Equal(new[] { queda }, Directory.GetFiles(carpeta));
        EliminarArchivos.EliminarArchivo(queda);
        // Deleting a file that is already gone raises no exception.
        EliminarArchivos.EliminarArchivo(queda);
        Assert.Empty(Directory.GetFiles(carpeta));
    }

    [Fact]
    public void StringExtensions_CortanSinFallarYCodificanBase64()
    {
        // The length is clamped to the end of the text: "abc" from index 1 with length 5 gives
        // "bc". A start past the end gives "".
        Assert.Equal("bc", "abc".SafeSubstring(1, 5));
        Assert.Equal("", "abc".SafeSubstring(4, 1));
        // Takes the text after "=", which is " valor ;x", then keeps 7 characters, " valor ", and
        // trims it to "valor". A missing separator gives null.
        Assert.Equal("valor", "clave= valor ;x".SafeSubstring("=", 7));
        Assert.Null("clave".SafeSubstring("="));
        // Keeps everything up to and including the last "/".
        Assert.Equal("a/b/", "a/b/c".SafeSubstringInverso("/"));
        Assert.Equal("Año & ñ", "Año & ñ".CodificarBase64().DecodificarBase64());
        Assert.True("Factura".Contains("FACT", StringComparison.OrdinalIgnoreCase));
        // The comma is read as a thousands separator, giving 1234.5. Text that is not a number
        // gives 0 as a short.
        Assert.Equal(1234.5m, StringExtensions.ConvertStringToDecimal("1,234.5"));
        Assert.Equal((short)0, StringExtensions.ConvertStringToShort("x"));
    }

    [Fact]
    public void GenearArchivoExcel_EscribeUnaHojaPorConjuntoDeDatos()
    {
        // Builds a DataSet with one table named "EjecucionSelect" holding one row for each NIT.
        DataSet Conjunto(params string[] nits)
        {
            var tabla = new DataTable("EjecucionSelect");
            tabla.Columns.Add("Nit");
            tabla.Columns.Add("Estado");
            foreach (var nit in nits) tabla.Rows.Add(nit, "OK");
            var conjunto = new DataSet();
            conjunto.Tables.Add(tabla);
            return conjunto;
        }
        // The file starts with plain text, which shows the workbook replaces it.
        string archivo = Archivo("reporte.xls", "viejo");
        // Writes one sheet per dictionary key, named by that key and kept in insertion order. The
        // second argument becomes the workbook's Company property.
        new CrearArchivoExcelDesdeDataSet().GenearArchivoExcel(new Dictionary<string, DataSet> { ["Facturas"] = Conjunto("900", "901"), ["Notas"] = Conjunto("902") }, "Empresa", archivo);
        using var flujo = File.OpenRead(archivo);
        var libro = new HSSFWorkbook(flujo);
        Assert.Equal(new[] { "Facturas", "Notas" }, Enumerable.Range(0, libro.NumberOfSheets).Select(libro.GetSheetName));
        // Header cells carry two trailing spaces. Data rows start at row 2, so the second NIT,
        // "901", lands in row 3.
        Assert.Equal("Nit  ", libro.GetSheet("Facturas").GetRow(0).GetCell(0).StringCellValue);
        Assert.Equal("901", libro.GetSheet("Facturas").GetRow(3).GetCell(0).StringCellValue);
        Assert.Equal("OK", libro.GetSheet("Notas").GetRow(2).GetCell(1).StringCellValue);
        Assert.Equal("Empresa", libro.DocumentSummaryInformation.Company);
    }

    [Fact]
    public void ConectarFTP_IniciaSesionEnElServidorOPasaElError()
    {
        // Needs an FTP server on local port 2121 that accepts anonymous login. Success returns a
        // fixed message.
        Assert.Equal("Conexión establecida con exito.", new ConectarAFtp().ConectarFTP("127.0.0.1", 2121, "anonymous", "", 5000, true));
        // Against a closed port the method returns error text rather than throwing.
        Assert.NotEqual("Conexión establecida con exito.", new ConectarAFtp().ConectarFTP("127.0.0.1", 2, "anonymous", "", 2000, true));
    }
}

[Collection("DatosConfiguracion")]
public class LibreriaCParametrosConsultaTests
{
    [Fact]
    public void BuscarParametrosConsulta_LeeNumeroYTipoDesdeLaConfiguracion350()
    {
        RutaPrincipal.DatosConfiguracion.Clear();
        RutaPrincipal.DatosConfiguracion.AddRange(Enumerable.Repeat("", 400).ToArray());
        // Slot 350 holds key=value lines joined with CRLF. The expected result "FE0001" is the
        // text after "Numero" with "-" and "." removed, the characters listed in the quitar entry
        // and separated by ";".
        RutaPrincipal.DatosConfiguracion[350] = string.Join("\r\n", "a=0", "b=0", "c=0", "d=0", "e=0", "sufijo=Numero", "inicio=0", "largo=23", "h=0", "quitar=-;.", "k=0");
        var datos = new ArrayList { "EMPRESA SAS\r\nFACTURA DE VENTA\r\nFactura Numero FE-00.01      resto" };
        Assert.Equal("FE0001", BuscarParametrosConsulta.BuscarNumeroDeDocumento(datos, 0, "Factura "));
        // "factura de venta" is found in the uppercase text, so the type comes back as "Factura".
        Assert.Equal("Factura", BuscarParametrosConsulta.BuscarTipoDocumento(datos, "NOTA CREDITO", "NOTA DEBITO", "factura de venta"));
        // When none of the given texts appears, or no text is given at all, the result is null.
        Assert.Null(BuscarParametrosConsulta.BuscarTipoDocumento(datos, "NOTA CREDITO"));
        Assert.Null(BuscarParametrosConsulta.BuscarTipoDocumento(datos));
    }
}
