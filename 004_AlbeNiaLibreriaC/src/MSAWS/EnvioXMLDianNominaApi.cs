/*
 * Sends payroll XML documents that are pending in a database to a REST API and writes the outcome
 * back to that database. The constructor reads a configuration file whose lines come in a fixed
 * order and loads per-process folder pairs from a SQLite table. IniciarProcesamiento then selects
 * documents and handles each one in turn: VerificarXmlYPdf checks the files and may write a state,
 * EnvioDIAN posts the XML, and ProcesarRespuesta saves the returned attached document, hands files
 * to MoverArchivos and may write state "3". ProcesarDocumentosConEstado is a separate pass that
 * asks the API for document status and updates each record with the answer.
 */
using AlbeNia.BaseDatos;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.DIAN.Modelos;
using AlbeNia.LibreriaC.Modelos.TablasBaseDatos;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using System.Threading.Tasks;

namespace AlbeNia.LibreriaC.MSAWS
{
    public class EnvioXMLDianNominaApi
    {

        private readonly OperacionesBaseDatos operacionesBD;
        /// <summary>
        /// Maps a process name (documentoConfiguracionProcesamiento) to two folders. Index 0 holds
        /// directorioArchivoCopiaPDF, where the "ad" PDF is looked for, and index 1 holds campo119.
        /// When a name is missing, callers derive both folders from the XML path instead.
        /// </summary>
        private readonly Dictionary<string, string[]> ConfiguracionesRutas;
        private readonly string sentenciaSQLDocumentos;
        private readonly string updateEstado;
        private readonly bool enviarParalelo;
        private readonly string cadenaConexionLog;
        private readonly ConsumirRESTApi nraApiClient;
        private readonly ProcesarEventos Eventos = new();
        private readonly GuardarEventos EventosGuardar = new();
        /// <summary>
        /// Expects at least five lines in this order: documents SELECT, connection string, state
        /// UPDATE, EnviarParalelo flag, log connection. Each "Key=" prefix is removed with Replace,
        /// so a line in the wrong position gets the wrong value. Any failure, including too few
        /// lines or a non-boolean flag, is logged and rethrown.
        /// </summary>
        public EnvioXMLDianNominaApi(string rutaArchivoConfiguracion)
        {
            if (string.IsNullOrWhiteSpace(rutaArchivoConfiguracion))
            {
                throw new ArgumentException("Elemento es nulo o vacio.", nameof(rutaArchivoConfiguracion));
            }
            try
            {
                List<string> lineasLeidas = LeerArchivos.LeerArchivoALista(rutaArchivoConfiguracion);
                sentenciaSQLDocumentos = lineasLeidas[0].Replace("SentenciaSQLDocumentos=", "");

                string cadenaConexion = lineasLeidas[1].Replace("CadenaConexion=", "");
                updateEstado = lineasLeidas[2].Replace("SentenciaSQLActualizarEstado=", "");
                enviarParalelo = Convert.ToBoolean(lineasLeidas[3].Replace("EnviarParalelo=", "").Trim());
                cadenaConexionLog = lineasLeidas[4].Replace("CadenaConexionLog=", "");
                ConfiguracionesRutas = LeerConfiguraciones();
                // Only the second '|'-separated segment is used as the connection string; e.g.
                // "Sql|Server=a;Database=b" gives "Server=a;Database=b".
                operacionesBD = new OperacionesBaseDatos(cadenaConexion.Split('|')[1]);
                nraApiClient = new ConsumirRESTApi(GuardarEventosProcesamiento.nraApiClient);
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos("Envio DIAN API", "", "", "", "Error en constructor " + ex.Message, ex.StackTrace, "", "", "", "", "", "");
                throw;
            }

        }
        /// <summary>
        /// Does nothing when the SELECT returns no rows. In parallel mode documents are split with
        /// SplitList(50), and each batch is fully awaited before the next one starts. In sequential
        /// mode, an exception from one document is logged and the loop continues.
        /// </summary>
        public async Task IniciarProcesamiento()
        {

            List<NominaElectronicaDetalle> listaDocumentos = operacionesBD.Select<NominaElectronicaDetalle>(sentenciaSQLDocumentos).ToList();

            if (listaDocumentos?.Count > 0)
            {
                if (enviarParalelo)
                {
                    var listaDeListas = listaDocumentos.SplitList(50);
                    foreach (var lista in listaDeListas)
                    {
                        // The semaphore starts with 8 free slots, so at most 8 sends of the
                        // current batch run at once. A new semaphore is created and disposed for
                        // every batch.
                        using var throttler = new SemaphoreSlim(8, 10);
                        var tasks = lista.Select(async item =>
                        {
                            try
                            {
                                await throttler.WaitAsync();
                                await ProcesarEnvioDIANApi(item);
                            }
                            finally
                            {
                                // Releasing in finally returns the slot even when the send throws,
                                // so the remaining tasks of the batch are not blocked.
                                throttler.Release();
                            }
                        });
                        // Waits for every task in the batch; if one faults, the exception is
                        // rethrown here and later batches are not started.
                        await Task.WhenAll(tasks).ConfigureAwait(false);

                    }
                }
                else
                {
                    foreach (var item in listaDocumentos)
                    {
                        try
                        {
                            await ProcesarEnvioDIANApi(item);
                        }
                        catch (Exception ex)
                        {
                            Eventos.ProcesarEventos("Envio DIAN API", "", "", "", "Error en IniciarProcesamiento " + ex.Message, ex.StackTrace, "", "", "", "", "", "");
                        }

                    }

                }
            }
        }

        /// <summary>
        /// Errors in path derivation, checks, send and response handling are logged with the
        /// document number and written through EscribirEventos, not rethrown, so one failing
        /// document does not stop the caller.
        /// </summary>
        private async Task ProcesarEnvioDIANApi(NominaElectronicaDetalle documento)
        {
            RespuestaSendDian respuestaApi = null;
            try
            {

                // The XML path is the third space-separated token of documentoParametrosEnvio,
                // with forward slashes turned into backslashes and double quotes removed; e.g.
                // 'exe -f "C:/Nom/PDF/n1.xml"' yields C:\Nom\PDF\n1.xml.
                string rutaXML = documento.documentoParametrosEnvio.Replace(" ", "|").Split('|')[2].Replace("/", "\\").Replace("\"", "");

                // A false result skips the send, so a document whose files are not ready is left
                // alone apart from any state VerificarXmlYPdf writes.
                bool existenDocumentos = VerificarXmlYPdf(rutaXML, documento);
                if (existenDocumentos)
                {
                    respuestaApi = await EnvioDIAN(rutaXML, documento?.documentoTipo);
                    ProcesarRespuesta(respuestaApi, documento);
                }

            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoInicio, documento.documentoConfiguracionProcesamiento, "", "", "", "", "", "", "", "", "", "");
                Eventos.ProcesarEventos("Envio DIAN API", documento.documentoNumero, documento.documentoNumero + "____", "", "Error en EnvioXML_DIAN_API " + ex.Message, ex.StackTrace, "", "", "", "", "", "");
                EventosGuardar.EscribirEventos("True|True|True|True");
            }


            // Printed whether or not the document was actually sent.
            Console.WriteLine(string.Format("Fin Envio {0} de empresa {1} a las {2}", documento?.documentoNumero, documento.empresaNombre, DateTime.Now));
            Console.WriteLine("**************************************************************************");
        }

        /// <summary>
        /// Decides whether a document is ready to send and, when GuardarEstado is true, writes
        /// states to the database as a side effect. It returns true only when the XML exists, the
        /// matching "ad" PDF exists in the first folder and no special-characters error is stored.
        /// A .log file named after documentoNumero next to the XML blocks the send and sets state
        /// "4"; with GuardarEstado false the log is ignored and the PDF check runs instead.
        /// </summary>
        private bool VerificarXmlYPdf(string rutaXML, NominaElectronicaDetalle documento, bool GuardarEstado = true)
        {
            string[] carpetas;
            if (ConfiguracionesRutas.ContainsKey(documento.documentoConfiguracionProcesamiento))
            {
                carpetas = ConfiguracionesRutas[documento.documentoConfiguracionProcesamiento];
            }
            else
            {
                string carpetaPdf = Path.GetDirectoryName(rutaXML);
                carpetas = [carpetaPdf.Replace("\\PDF", "\\CopiaPDF"), carpetaPdf.Replace("\\PDF", "\\CopiaPDF2")];
            }

            string rutaArchivoLogXml = Path.Combine(Path.GetDirectoryName(rutaXML), documento.documentoNumero + ".log");
            bool existeArchivoLog = File.Exists(rutaArchivoLogXml);
            bool existePdf = !existeArchivoLog;

            if (existeArchivoLog && GuardarEstado)
            {
                operacionesBD.UpdateEstado(updateEstado, documento.empresaIdentificador, documento.documentoNumero, documento.documentoTipo, "4");
            }
            else
            {
                // Type 102 names are read from offset 3 and other types from offset 4, then "ad"
                // is prepended, so the PDF name lines up with the attached document name built in
                // ProcesarRespuesta.
                int cantidadCaracteres = documento.documentoTipo == "102" ? 3 : 4;
                string nombreArchvivo = documento.documentoArchivoNombreXML.SafeSubstring(cantidadCaracteres, documento.documentoArchivoNombreXML.Length);
                string rutaPdfCopiadoStatus = Path.Combine(carpetas[0], "ad" + nombreArchvivo + ".pdf");
                existePdf = File.Exists(rutaPdfCopiadoStatus);

                // A missing PDF changes the state only after more than 60 minutes since
                // ultimoAcceso. For example, at 30 minutes the document is just skipped this
                // round; at 61 minutes state "4" is written.
                if (!existePdf && (DateTime.Now - documento.ultimoAcceso).TotalMinutes > 60 && GuardarEstado)
                {
                    operacionesBD.UpdateEstado(updateEstado, documento.empresaIdentificador, documento.documentoNumero, documento.documentoTipo, "4");
                }
            }

            // A null verification text counts as no error. When the text contains the
            // special-characters message, state "5" is written and the method returns false, so
            // the document is not sent.
            bool existeErrorPersonalizado = documento?.documentoEstadoDIANVerificacionFuncional?.Contains("Error Caracteres especiales en los datos") ?? false;
            if (existeErrorPersonalizado && GuardarEstado)
            {
                operacionesBD.UpdateEstado(updateEstado, documento.empresaIdentificador, documento.documentoNumero, documento.documentoTipo, "5");
            }


            if (File.Exists(rutaXML) && !existeErrorPersonalizado && existePdf)
                return true;

            return false;
        }

        /// <summary>
        /// Reads the XML as UTF-8 without a byte order mark and posts it as application/xml. Type
        /// 102 goes to NominaIndividual and every other type goes to NominaIndividualDeAjuste.
        /// </summary>
        private async Task<RespuestaSendDian> EnvioDIAN(string rutaXML, string documentoTipo)
        {
            string xml = LeerArchivos.LeerArchivoAString(rutaXML, new UTF8Encoding(false));
            string relativeUrl = documentoTipo == "102" ? "SendDian/NominaIndividual" : "SendDian/NominaIndividualDeAjuste";
            Console.WriteLine(string.Format("Enviando al APi a las {0}", DateTime.Now));
            RespuestaSendDian response = await nraApiClient.PostContentStringAsync<RespuestaSendDian>(relativeUrl, xml, "application/xml");
            return response;
        }
        /// <summary>
        /// Ignores responses that lack a status code or description. On code "200" the Base64
        /// Document is decoded and saved as the attached XML next to the sent file; an existing
        /// file is kept rather than overwritten. The result of MoverArchivos then becomes
        /// guardarEstado.
        /// </summary>
        private void ProcesarRespuesta(RespuestaSendDian respuestaApi, NominaElectronicaDetalle documento)
        {
            if (respuestaApi?.StatusCode == null || respuestaApi?.StatusDescription == null)
            {
                return;
            }

            bool guardarEstado = true;
            // Uses the same path derivation as ProcesarEnvioDIANApi, so both must change together.
            string rutaXML = documento.documentoParametrosEnvio.Replace(" ", "|").Split('|')[2].Replace("/", "\\").Replace("\"", "");
            if (respuestaApi.StatusCode == "200")
            {
                int cantidadCaracteres = documento.documentoTipo == "102" ? 3 : 4;
                string nombreArchvivo = documento.documentoArchivoNombreXML.SafeSubstring(cantidadCaracteres, documento.documentoArchivoNombreXML.Length);
                string nombreAttachedDocument = "ad" + nombreArchvivo + ".xml";
                string rutaAttach = Path.Combine(Path.GetDirectoryName(rutaXML), nombreAttachedDocument);
                if (!File.Exists(rutaAttach))
                {
                    File.WriteAllText(rutaAttach, respuestaApi.Document.DecodificarBase64(), new UTF8Encoding(false));
                }
                guardarEstado = MoverArchivos(rutaXML, rutaAttach, nombreAttachedDocument, documento.documentoConfiguracionProcesamiento);
            }


            // Equivalent to: the move failed, or the description contains "TrackId", or the code
            // is "98". For example, 200 with a successful move and no "TrackId" leaves the state
            // alone; 500 with "TrackId" in the description writes "3"; 200 with a failed move
            // writes "3".
            if (!(guardarEstado && !respuestaApi.StatusDescription.Contains("TrackId")) || respuestaApi.StatusCode == "98")
            {
                operacionesBD.UpdateEstado(updateEstado, documento.empresaIdentificador, documento.documentoNumero, documento.documentoTipo, "3");
            }
        }

        /// <summary>
        /// Picks the same two folders as VerificarXmlYPdf and passes them, with the XML name
        /// stripped of its extension and any "_SinFirma", to MoverArchivosAPublicar. Its boolean
        /// result becomes guardarEstado. Exceptions are logged under the attached name and
        /// rethrown, which lands in ProcesarEnvioDIANApi's catch.
        /// </summary>
        private bool MoverArchivos(string rutaXML, string rutaAttach, string nombreAttachedDocument, string nombreConfiguracion)
        {
            try
            {
                string[] carpetas;
                if (ConfiguracionesRutas.ContainsKey(nombreConfiguracion))
                {
                    carpetas = ConfiguracionesRutas[nombreConfiguracion];
                }
                else
                {
                    string carpetaPdf = Path.GetDirectoryName(rutaXML);
                    carpetas = [carpetaPdf.Replace("\\PDF", "\\CopiaPDF"), carpetaPdf.Replace("\\PDF", "\\CopiaPDF2")];
                }
                // For example, C:\Nom\PDF\nie1_SinFirma.xml gives nie1.
                string nombreArchivoPdfSinExtension = Path.GetFileNameWithoutExtension(rutaXML).Replace("_SinFirma", "");
                return MoverArchivosAPublicar.MoverArchivosAAlbeNiaWebSimple(rutaAttach, carpetas, nombreArchivoPdfSinExtension, nombreAttachedDocument);
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos("Envio DIAN API: Copiar Archivos", nombreAttachedDocument, nombreAttachedDocument + "____", "", "Error en MoverArchivos " + ex.Message, ex.StackTrace, "", "", "", "", "", "");
                throw;
            }
        }

        public async Task ProcesarDocumentosConEstado()
        {
            try
            {
                string rutaConfiguracion = Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, "NominaConsultaHabilitacion.ini");
                if (File.Exists(rutaConfiguracion))
                {
                    var configuracion = LeerArchivos.LeerArchivoALista(rutaConfiguracion);
                    double minutes = double.TryParse(configuracion[2], out double temp) ? temp : 60;
                    OperacionesBaseDatos operacionBd = new OperacionesBaseDatos(configuracion[0]);
                    var listaNominaElectronicaDetalle = await operacionBd.SelectAsync<NominaElectronicaDetalle>(configuracion[1]);

                    Console.WriteLine("Se van a procesar " + listaNominaElectronicaDetalle.Count().ToString() + " archivos.");
                    foreach (var nominaElectronicaDetalle in listaNominaElectronicaDetalle)
                    {
                        string relativeUrl = string.Format("SearchEstadosDIAN/{0}/{1}/NEVP", nominaElectronicaDetalle.empresaIdentificador, nominaElectronicaDetalle.documentoNumero);
                        Console.WriteLine("Procesando archivo " + nominaElectronicaDetalle.documentoNumero);
                        RespuestaSendDian response = await nraApiClient.GetContentAsync<RespuestaSendDian>(relativeUrl);
                        double diference = (DateTime.Now - nominaElectronicaDetalle.ultimoAcceso).TotalMinutes;
                        Console.WriteLine("--------------------------");
                        Console.WriteLine("Status code " + response?.StatusCode);
                        Console.WriteLine("Diferencia " + diference.ToString());
                        // A "TrackId no existe" answer is accepted only once ultimoAcceso is older
                        // than the configured minutes; any other non-null answer is handled at
                        // once. With 60 minutes, that answer is skipped for a record last touched
                        // 20 minutes ago but processed for one touched 90 minutes ago.
                        if (response != null && (response.StatusDescription != "TrackId no existe en los registros de la DIAN." || diference > minutes))
                        {
                            Console.WriteLine("Paso el IF");
                            string nombreXml = nominaElectronicaDetalle.documentoArchivoNombreXML;
                            // The attached name replaces "niae" with "ad" for type 103 and "nie"
                            // with "ad" otherwise; e.g. "nie55" becomes "ad55".
                            string nombreAttached = nominaElectronicaDetalle.documentoTipo == "103" ? nombreXml.Replace("niae", "ad") : nombreXml.Replace("nie", "ad");
                            // Unlike ProcesarEnvioDIANApi, the path is the third token split on
                            // single spaces, with no quote removal or slash conversion. The copy
                            // folders come from replacing every "PDF" in the directory, not just
                            // "\PDF".
                            string rutaXml = nominaElectronicaDetalle.documentoParametrosEnvio.Split(" ".ToCharArray())[2];
                            string carpetaPdf = Path.GetDirectoryName(rutaXml);
                            string carpetaCopiaPdf = carpetaPdf.Replace("PDF", "CopiaPDF");
                            string carpetaCopiaPdf2 = carpetaPdf.Replace("PDF", "CopiaPDF2");
                            string rutaPdf = Path.Combine(carpetaCopiaPdf, nombreAttached + ".pdf");

                            // The error list is ErrorReason followed by Warnings when both exist,
                            // otherwise whichever one is present, otherwise the status description
                            // alone, otherwise empty. It is stored joined by newlines.
                            string[] errores = response.ErrorReason != null && response.Warnings != null
                                ? response.ErrorReason.Concat(response.Warnings).ToArray()
                                : response.ErrorReason ?? response.Warnings ?? (response.StatusDescription != null ? [response.StatusDescription] : Array.Empty<string>());

                            // Only code "200" counts as success; every other code is stored as
                            // rejected. TrackId and ultimoAcceso are refreshed either way, which
                            // restarts the wait measured above.
                            nominaElectronicaDetalle.documentoEstadoDIAN = response.StatusCode == "200" ? "Procesado Correctamente." : "Documento Rechazado";
                            nominaElectronicaDetalle.documentoEnviadoDIAN = response.TrackId;
                            nominaElectronicaDetalle.documentoEstadoDIANVerificacionFuncional = string.Join(Environment.NewLine, errores);
                            nominaElectronicaDetalle.ultimoAcceso = DateTime.Now;

                            // On success, the sent XML and the CopiaPDF PDF are copied into
                            // CopiaPDF2 under the attached name, overwriting existing copies.
                            // Missing sources are skipped.
                            if (nominaElectronicaDetalle.documentoEstadoDIAN == "Procesado Correctamente.")
                            {
                                if (File.Exists(rutaXml))
                                {
                                    File.Copy(rutaXml, Path.Combine(carpetaCopiaPdf2, nombreAttached + ".xml"), true);
                                    Console.WriteLine("Copio Archivo " + rutaXml);
                                }
                                if (File.Exists(rutaPdf))
                                {
                                    File.Copy(rutaPdf, Path.Combine(carpetaCopiaPdf2, nombreAttached + ".pdf"), true);
                                    Console.WriteLine("Copio Archivo " + rutaPdf);
                                }
                            }

                            bool resultado = await operacionBd.UpdateAsync(nominaElectronicaDetalle);
                            Console.WriteLine("inserto " + resultado.ToString());
                            Console.WriteLine("--------------------------");
                        }
                    }


                }

            }
            catch (Exception ex)
            {
                // Prints the message, waits 10 seconds and rethrows, so one failing record ends
                // the whole pass and the caller still sees the failure.
                Console.WriteLine(ex.Message);
                await Task.Delay(10000);
                throw;
            }
        }

        /// <summary>
        /// Uses the SQLite path from RutaSQLiteProcesos.ini when that file names an existing
        /// database, otherwise RutaPrincipal.ConexionProcesosSQlite. Returns an empty dictionary
        /// when the query yields no result or no rows.
        /// </summary>
        private Dictionary<string, string[]> LeerConfiguraciones()
        {
            var configuraciones = new Dictionary<string, string[]>();
            string rutaRutasSQLite = Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, "RutaSQLiteProcesos.ini");
            string rutaSQLite = File.Exists(rutaRutasSQLite) ? LeerArchivos.LeerArchivoAString(rutaRutasSQLite).Trim() : string.Empty;
            string cadenaSQLite = string.IsNullOrWhiteSpace(rutaSQLite) || !File.Exists(rutaSQLite) ? RutaPrincipal.ConexionProcesosSQlite : string.Format(RutaPrincipal.CadenaConexionSQlite, rutaSQLite);
            EjecutarSelectSql operacionesSelectSql = new EjecutarSelectSql();
            // GROUP BY nombreProceso yields one row per name, so Add never meets a duplicate key.
            // Only active processes whose campo230 is 'NEVP' are loaded.
            var listaRutas = operacionesSelectSql.SeleccionarSelect("SELECT nombreProceso, directorioArchivoCopiaPDF, campo119 FROM Procesos Where campo230='NEVP' AND activarProceso='True' group by nombreProceso", cadenaSQLite)?.Tables?[0].Select();
            if (listaRutas?.Length > 0)
            {
                foreach (var fila in listaRutas)
                {
                    string[] rutas = [fila[1].ToString(), fila[2].ToString()];
                    configuraciones.Add(fila[0].ToString(), rutas);
                }

            }
            return configuraciones;
        }
    }
}
