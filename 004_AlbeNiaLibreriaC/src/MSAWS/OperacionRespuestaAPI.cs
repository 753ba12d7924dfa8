/*
 * Builds response XML files for documents whose database state shows they were processed
 * correctly. The constructor reads a key=value configuration file into a static dictionary shared
 * by every instance, and it loads an XML template. IniciarProcesamiento then scans each company's
 * folder under RespuestasDIAN. For each file it reads a document number from the file's
 * seventeenth line and looks up the document's state with the configured SQL statement. When the
 * document was processed, it fills the template's placeholders, writes the result to that
 * company's output folder and deletes the source file. The constructor must run first because it
 * fills both the dictionary and the template, and building a second instance clears and reloads
 * the shared dictionary.
 */
using AlbeNia.BaseDatos;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.MSAWS.Modelos;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Threading.Tasks;

namespace AlbeNia.LibreriaC.MSAWS
{
    public class OperacionRespuestaAPI
    {


        /// <summary>
        /// Static, so every instance reads and overwrites the same map. The keys read here are
        /// Empresas, RutaRespuesta, Sentencia and CadenaConexion, and a missing key throws
        /// KeyNotFoundException at the point of lookup.
        /// </summary>
        static Dictionary<string, string> datosParametrosMapeo = new Dictionary<string, string>();
        /// <summary>
        /// Template text with {n} placeholders for the lines of a response file and the literal
        /// tokens CUFE, FECHASISTEMA and FECHADIAN.
        /// </summary>
        private string XmlRespuesta;

        readonly ProcesarEventos Eventos;
        readonly GuardarEventos EventosGuardar;

        public OperacionRespuestaAPI(string rutaArchivoConfiguracion)
        {
            Eventos = new ProcesarEventos();
            EventosGuardar = new GuardarEventos();
            // This check sits outside the try block, so an empty path throws without being logged.
            if (string.IsNullOrWhiteSpace(rutaArchivoConfiguracion)) throw new ArgumentException("Elemento es nulo o vacio.", nameof(rutaArchivoConfiguracion));

            try
            {
                var datosArchivo = LeerArchivos.LeerArchivoALista(rutaArchivoConfiguracion);
                // The path is joined by concatenation, so RutaConfigOConfigMSAWS must end with a
                // directory separator for the template to be found.
                XmlRespuesta = LeerArchivos.LeerArchivoAString(RutaPrincipal.RutaConfigOConfigMSAWS + "RespuestaXML.ini");

                LlenarParametrosDeMapeo(datosArchivo);
            }
            catch (Exception ex)
            {
                // Logs the failure and rethrows it with throw, which keeps the stack trace, so a
                // badly formed configuration stops construction.
                Eventos.ProcesarEventos(ex.Message, ex.StackTrace, "", "", "", "", "", "", "", "", "", "");
                throw;
            }



        }



        public Task IniciarProcesamiento()
        {

            // Empresas holds company identifiers separated by '|', so "A|B" gives two folders to
            // scan. This lookup is outside the try block, so a missing key escapes to the caller.
            string[] e = datosParametrosMapeo["Empresas"].Split('|');

            // Any exception inside the loops is logged and ends the whole run, which leaves the
            // remaining files and companies for the next call.
            try
            {
                foreach (string empresa in e)
                {

                    var ruta = Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, Path.Combine("RespuestasDIAN", empresa));
                    ProcesarArchivos.ValidarDirectorio(ruta);
                    var archivos = Directory.GetFiles(ruta);

                    foreach (var archivo in archivos)
                    {
                        var datosArchivo = File.ReadAllLines(archivo);
                        // Index 16 is the seventeenth line, so a shorter file throws and the catch
                        // below ends the run. A blank value there skips the file and leaves it in
                        // place.
                        var numDocumento = datosArchivo[16].Trim();
                        if (numDocumento != "")
                        {
                            // Hyphens are removed before the lookup, so "FE-123" is queried as
                            // "FE123".
                            var estadoEnBaseDatos = ConsultarEstadoDocumentoDian(empresa, numDocumento.Replace("-", ""));
                            if (estadoEnBaseDatos != null)
                            {
                                var documentoIdEstado = 0;
                                // The state maps to 2 for processed and 4 for rejected, and any
                                // other text leaves 0. Only 2 produces output, so rejected or
                                // pending files stay in the folder and are examined again on the
                                // next run.
                                if (estadoEnBaseDatos.documentoEstadoDIAN == "Procesado Correctamente." || estadoEnBaseDatos.documentoEstadoDIAN == "Procesado Correctamente.")
                                {
                                    documentoIdEstado = 2;
                                }
                                else if (estadoEnBaseDatos.documentoEstadoDIAN == "Documento Rechazado")
                                {
                                    documentoIdEstado = 4;
                                }

                                if (documentoIdEstado == 2)
                                {
                                    // The stored date text is parsed with the current culture.
                                    var fecha = Convert.ToDateTime(estadoEnBaseDatos.documentoFecha);
                                    var xmlRespuesta = XmlRespuesta;
                                    // On each pass, {i} is replaced with line i of the file, so
                                    // {16} receives the document number. The three date and CUFE
                                    // tokens are substituted only when the file has at least one
                                    // line.
                                    for (int i = 0; i < datosArchivo.Length; i++)
                                    {
                                        xmlRespuesta = xmlRespuesta.Replace("{" + i.ToString() + "}", datosArchivo[i]);
                                        xmlRespuesta = xmlRespuesta.Replace("CUFE", estadoEnBaseDatos.documentoCUFE);
                                        xmlRespuesta = xmlRespuesta.Replace("FECHASISTEMA", fecha.ToString("yyyy-MM-dd"));
                                        xmlRespuesta = xmlRespuesta.Replace("FECHADIAN", estadoEnBaseDatos.documentoFechaRespuestaDIAN);
                                    }

                                    // Each RutaRespuesta entry has the form company-path, split at
                                    // '-'. For "900-C:\out\" the output goes to C:\out\ plus
                                    // documentoArchivoNombreXML plus ".xml". The path is
                                    // concatenated, so it needs a trailing separator, and the
                                    // first matching entry wins.
                                    var rutas = datosParametrosMapeo["RutaRespuesta"].Split('|');
                                    for (int x = 0; x < rutas.Length; x++)
                                    {
                                        if (empresa == rutas[x].Split('-')[0])
                                        {
                                            File.WriteAllText(rutas[x].Split('-')[1] + estadoEnBaseDatos.documentoArchivoNombreXML + ".xml", xmlRespuesta);
                                            break;
                                        }
                                    }
                                    // The source file is deleted even when no RutaRespuesta entry
                                    // matched the company and nothing was written.
                                    File.Delete(archivo);
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(ex.Message, ex.StackTrace, "", "", "", "", "", "", "", "", "", "");

            }

            // The work runs synchronously, and an already completed task is returned only to fit
            // an awaitable signature.
            return Task.CompletedTask;
        }

        private DocumentoBaseDeDatos ConsultarEstadoDocumentoDian(string empresaNit, string numeroDocumento)
        {
            var objEjecutarSelectQuery = new EjecutarSelectSql();
            // Sentencia is a composite format string: {0} receives the trimmed company identifier
            // and {1} the document number, each with single quotes doubled.
            var s = string.Format(datosParametrosMapeo["Sentencia"], empresaNit.Trim().Replace("'", "''"), numeroDocumento?.Replace("'", "''"));
            var datos = objEjecutarSelectQuery.SeleccionarSelect(s, datosParametrosMapeo["CadenaConexion"]);
            // Only the first row is used, and null is returned when the query yields no rows.
            DataRow row = datos.Tables["EjecucionSelect"].Rows?.Count > 0 ? datos.Tables["EjecucionSelect"].Rows[0] : null;
            var documentoBase = row == null ? null : new DocumentoBaseDeDatos(row["documentoEstadoDIAN"].ToString(), row["documentoCUFE"].ToString(), row["documentoEstadoSendGrid"].ToString()
                                                                , row["documentoEstadoDIANVerificacionFuncional"].ToString(), row["documentoTipo"].ToString(), row["documentoFecha"].ToString(), row["documentoArchivoNombreXML"].ToString(), row["documentoFechaRespuestaDIAN"].ToString());
            return documentoBase;
        }


        private static void LlenarParametrosDeMapeo(List<string> parametrosPartirArchivo)
        {
            // The shared map is cleared first, so reloading does not hit duplicate keys left over
            // from an earlier instance.
            datosParametrosMapeo.Clear();

            for (int i = 0; i < parametrosPartirArchivo.Count; i++)
            {
                if (parametrosPartirArchivo[i].Trim() != "")
                {
                    // The key is the trimmed text before the first '=', and the value is the
                    // untrimmed line with every "key=" removed. For example,
                    // "CadenaConexion=Server=x" gives the value "Server=x". A repeated key makes
                    // Add throw ArgumentException, and a line with no '=' becomes a key equal to
                    // the whole line.
                    datosParametrosMapeo.Add(parametrosPartirArchivo[i].Split('=')[0].Trim(), parametrosPartirArchivo[i].Replace(parametrosPartirArchivo[i].Split('=')[0].Trim() + "=", ""));
                }
            }

        }
    }

}
