/*
 * Reads files into strings, dictionaries, line lists, and XML- or JSON-deserialized objects,
 * logging each caught exception through ProcesarEventos with RutaPrincipal.EventoError. The typed
 * readers go through LeerArchivoAString and then DeserializarXmlDesdeTexto or LeerJson, so a
 * missing file surfaces as empty text that fails to parse. The methods differ in how they report
 * failure: some return empty or null, while others log and rethrow, so callers must choose the
 * variant that matches their handling.
 */
using Dapper;
using AlbeNia.Libreria;
using AlbeNia.Ubl2;
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.Json;
using System.Text.Json.Serialization;
using System.Xml.Serialization;

namespace AlbeNia.LibreriaC.Utilidades
{
    public static class LeerArchivos
    {
        /// <summary>
        /// Lee un archivo a un string
        /// </summary>
        public static string LeerArchivoAString(this string rutaArchivo, Encoding codificacion = null)
        {
            try
            {
                // Blank or nonexistent paths and read failures all return an empty string, so
                // callers cannot tell an empty file from an error.
                if (StringExtensions.IsValidString(rutaArchivo) && System.IO.File.Exists(rutaArchivo))
                {
                    codificacion = codificacion ?? Encoding.Default;
                    return System.IO.File.ReadAllText(rutaArchivo, codificacion);
                }
            }
            catch (Exception ex)
            {

                new ProcesarEventos().ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _", "", ex.Message, ex.StackTrace);
            }
            return string.Empty;
        }

        public static Dictionary<string, string> LeerArchivoADiccionario(string rutaArchivo, string separadorTexto = "\r\n", string separadorLinea = "=")
        {
            var datosARetornar = new Dictionary<string, string>();
            try
            {
                // Each character of a separator splits on its own, so the default "\r\n" handles
                // both CRLF and LF files and drops the empty lines. Only the first two pieces of a
                // line are used, so "a=b=c" maps "a" to "b". A line without "=" or a repeated key
                // throws, and the whole result is then the empty dictionary created above.
                datosARetornar = LeerArchivoAString(rutaArchivo).Split(separadorTexto.ToCharArray(), StringSplitOptions.RemoveEmptyEntries)
                    .ToDictionary(clave => clave.Split(separadorLinea.ToCharArray())[0], valor => valor.Split(separadorLinea.ToCharArray())[1]);
            }
            catch (Exception ex)
            {
                new ProcesarEventos().ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _", "", ex.Message, ex.StackTrace);
            }
            return datosARetornar;
        }

        public static ArrayList LeerArchivoAArrayList(string rutaArchivo, Encoding codificacion = null)
        {
            ArrayList ArchivoAProcesar = null;
            try
            {
                // A missing file returns null rather than an empty list, while a read failure is
                // logged and rethrown.
                if (System.IO.File.Exists(rutaArchivo))
                {
                    codificacion = codificacion ?? Encoding.Default;
                    ArchivoAProcesar = new ArrayList(System.IO.File.ReadAllLines(rutaArchivo, codificacion));
                }
            }
            catch (Exception ex)
            {
                new ProcesarEventos().ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _", "", ex.Message, ex.StackTrace);
                throw;
            }
            return ArchivoAProcesar;
        }

        public static List<string> LeerArchivoALista(this string rutaArchivo, Encoding codificacion = null)
        {
            try
            {
                if (System.IO.File.Exists(rutaArchivo))
                {
                    // This reader defaults to UTF-8 without a BOM, unlike the other readers. Null
                    // is returned both for a missing file and after a logged failure.
                    codificacion = codificacion ?? new UTF8Encoding(false);
                    return System.IO.File.ReadAllLines(rutaArchivo, codificacion).ToList();
                }
            }
            catch (Exception ex)
            {
                new ProcesarEventos().ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _", "", ex.Message, ex.StackTrace);
            }
            return null;
        }

        public static List<string> ProcesarYPartirCampoConfiguracion(int configuracion, string separador = "|")
        {
            List<string> retorno = null;
            try
            {
                // The separator is also split per character with empty pieces removed, so "a||b"
                // yields ["a", "b"]. Any exception is logged and leaves the result null.
                retorno = RutaPrincipal.DatosConfiguracion[configuracion].ToString()?.Split(separador.ToCharArray(), StringSplitOptions.RemoveEmptyEntries).ToList() ?? null;
            }
            catch (Exception ex)
            {
                new ProcesarEventos().ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _", "", ex.Message, ex.StackTrace);
            }
            return retorno;
        }

        public static T DeserializarXmlDesdeTexto<T>(string textoXML, Encoding codificacion = null) where T : class
        {
            var encoding = codificacion ?? Encoding.Default;
            
            // Null text becomes an empty stream, which XmlSerializer rejects. The error is then
            // logged twice, once to events and once to the ErrorDeserializarXML log, and rethrown.
            using (var stream = new MemoryStream(encoding.GetBytes(textoXML ?? "")))
            {
                try
                {
                    stream.Position = 0;
                    XmlSerializer serializer = new XmlSerializer(typeof(T));
                    return (T)serializer.Deserialize(stream);
                }
                catch (Exception ex)
                {
                    new ProcesarEventos().ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _", "", ex.Message, ex.StackTrace);
                    EscribirArchivosLogs.EscribirError(ex.Message + " / " + ex.StackTrace, "ErrorDeserializarXML");
                    throw;
                }
            }
        }

        public static T DeserializarXmlDesdeArchivo<T>(string rutaArchivo, Encoding codificacion = null)where T : class
        {
            try
            {
                // The same encoding is used to read the file and to turn the text back into bytes,
                // so the XML is parsed from the bytes it was read as. Any failure, including a
                // missing file, returns null.
                var texto = LeerArchivoAString(rutaArchivo, codificacion ?? Encoding.Default);
                return DeserializarXmlDesdeTexto<T>(texto, codificacion ?? Encoding.Default);
            }
            catch (Exception ex)
            {

                new ProcesarEventos().ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _", "",
                    "DeserializarXMLDesdeArchivo, RutaArchivo=" + rutaArchivo + "/" + ex.Message, ex.StackTrace);
                return null;
            }
        }

        public static UBL2.Interfaz.IElectronicDocument DeserializarXmlDesdeArchivo(string tipoDocumento, string rutaArchivo)
        {
            if(!string.IsNullOrWhiteSpace(tipoDocumento) && !string.IsNullOrWhiteSpace(rutaArchivo))
            {
                // Codes 01 to 05 are read as invoices, 91 and 95 as credit notes, and every other
                // non-blank code as a debit note, all as UTF-8 without a BOM.
                if (tipoDocumento == "01" || tipoDocumento == "02" || tipoDocumento == "03" || tipoDocumento == "04" || tipoDocumento == "05")
                {
                    return DeserializarXmlDesdeArchivo<InvoiceType>(rutaArchivo, new UTF8Encoding(false));
                }
                else if(tipoDocumento == "91" || tipoDocumento == "95")
                {
                    return DeserializarXmlDesdeArchivo<CreditNoteType>(rutaArchivo, new UTF8Encoding(false));
                }
                else
                {
                    return DeserializarXmlDesdeArchivo<DebitNoteType>(rutaArchivo, new UTF8Encoding(false));
                }
            }
            return null;
        }

        public static T DeserializarXmlDesdeArchivoConExcepcion<T>(string rutaArchivo, Encoding codificacion = null) where T : class
        {
            try
            {
                // Follows the same path as the null-returning overload, but the exception reaches
                // the caller after logging.
                var texto = LeerArchivoAString(rutaArchivo, codificacion ?? Encoding.Default);
                return DeserializarXmlDesdeTexto<T>(texto, codificacion ?? Encoding.Default);
            }
            catch (Exception ex)
            {

                new ProcesarEventos().ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _", "",
                    "DeserializarXMLDesdeArchivo, RutaArchivo=" + rutaArchivo + "/" + ex.Message, ex.StackTrace);
                throw;
            }
        }

        public static T LeerJsonDesdeArchivo<T>(string rutaArchivo, Encoding codificacion = null) where T : class
        {
            try
            {
                // Read failures and JSON errors are logged and return null.
                var texto = LeerArchivoAString(rutaArchivo, codificacion ?? Encoding.Default);
                return LeerJson<T>(texto);
            }
            catch (Exception ex)
            {
                new ProcesarEventos().ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _", "",
                    "DeserializarXMLDesdeArchivo, RutaArchivo=" + rutaArchivo + "/" + ex.Message, ex.StackTrace);
                return null;
            }
        }

        public static T LeerJson<T>(string texto)
        {
            // The options are rebuilt on every call. NumberToStringConverter lets JSON numbers
            // fill string properties, and the three other converters are registered alongside it.
            // Deserialization errors are not caught here.
            JsonSerializerOptions options = new JsonSerializerOptions
            {
                Converters = {
                    new JsonConverters.NumberToStringConverter(),
                    new JsonConverters.StringToShortConverter(),
                    new JsonConverters.StringToBoolConverter(),
                    new JsonConverters.StringDecimalConverter()
                }
            };

            return JsonSerializer.Deserialize<T>(texto, options);
        }
    }
}
