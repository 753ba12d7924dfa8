/*
 * Sends documents picked by configured queries to the DIAN API and records each outcome as a state
 * code on the document's database row. The constructor reads SQL statements, a connection string
 * and a parallel flag from a line-based configuration file. It also loads per-process copy folders
 * from a SQLite process table. IniciarProcesamiento hands each selected document to
 * ProcesarEnvioDIANApi, which checks the XML and PDF with VerificarXmlYPdf, posts the Base64 XML
 * through EnvioDIAN and passes the reply to ProcesarRespuesta; that method saves the returned
 * attached document and copies it out with MoverArchivos. ProcesarDocumentosConEstado revisits
 * documents from a second query, either resending them or only retrying the copy, and
 * ConsultarRangosResolucion is a standalone lookup of resolution ranges.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using AlbeNia.BaseDatos;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.DIAN.Modelos;
using AlbeNia.LibreriaC.Modelos.TablasBaseDatos;
using AlbeNia.LibreriaC.Utilidades;

namespace AlbeNia.LibreriaC.MSAWS;

public class EnvioXML_DIAN_API
{
    private readonly OperacionesBaseDatos operacionesBD;
    /// <summary>
    /// Maps a process name to its two copy folders (directorioArchivoCopiaPDF and campo119). It is
    /// filled once in the constructor and read by VerificarXmlYPdf and MoverArchivos, which fall
    /// back to folders derived from the XML path when a name has no entry.
    /// </summary>
    private readonly Dictionary<string, string[]> ConfiguracionesRutas;
    /// <summary>
    /// Query for the main run; its columns must map onto FacturaElectronicaDetalleDTO.
    /// </summary>
    private readonly string sentenciaSQLDocumentos;
    /// <summary>
    /// The single update statement behind every state change, called with company identifier,
    /// document number, document type and the new state code.
    /// </summary>
    private readonly string updateEstado;
    private readonly string sentenciaSQLDocumentoEstado3;
    /// <summary>
    /// When true, documents are sent in batches of 50 with at most 8 in flight; when false, they
    /// are sent one at a time.
    /// </summary>
    private readonly bool enviarParalelo;
    private readonly string cadenaConexionLog;
    private readonly ConsumirRESTApi nraApiClient;
    private readonly ProcesarEventos Eventos = new();
    private readonly GuardarEventos EventosGuardar = new();

    /// <summary>
    /// Despachamos el XML a la API DIANAPI se gestiona estados y reintentos
    /// </summary>
    public EnvioXML_DIAN_API(string rutaArchivoConfiguracion)
    {
        if (string.IsNullOrWhiteSpace(rutaArchivoConfiguracion))
        {
            throw new ArgumentException("Elemento es nulo o vacio.", nameof(rutaArchivoConfiguracion));
        }

        try
        {
            var datosConfiguracion = LeerArchivos.LeerArchivoALista(rutaArchivoConfiguracion);

            sentenciaSQLDocumentos = datosConfiguracion[0].Replace("SentenciaSQLDocumentos=", "");
            sentenciaSQLDocumentoEstado3 = datosConfiguracion[1].Replace("sentenciaSQLDocumentoEstado3=", "");

            var cadenaConexionBDTotal = datosConfiguracion[4].Replace("CadenaConexion=", "");

            updateEstado = datosConfiguracion[5].Replace("SentenciaSQLActualizarEstado=", "");
            // Convert.ToBoolean accepts True or False in any letter case; any other text throws
            // into the catch below.
            enviarParalelo = Convert.ToBoolean(datosConfiguracion[7].Replace("EnviarParalelo=", "").Trim());
            cadenaConexionLog = datosConfiguracion[8].Replace("CadenaConexionLog=", "");
            ConfiguracionesRutas = LeerConfiguraciones();

            // Only the part after the first '|' is used, so a value a|b connects with b; a value
            // without '|' makes the index throw.
            operacionesBD = new OperacionesBaseDatos(cadenaConexionBDTotal.Split('|')[1]);
            nraApiClient = new ConsumirRESTApi(GuardarEventosProcesamiento.nraApiClient);
        }
        catch (Exception ex)
        {
            // Failures are logged and rethrown, so the caller gets no object when configuration
            // cannot be read.
            Eventos.ProcesarEventos("Envio DIAN API", "", "", "", "Error en constructor " + ex.Message, ex.StackTrace);
            throw;
        }
    }

    /// <summary>
    /// Optiene la lista de documentos, y los Despacha.
    /// </summary>
    public async Task IniciarProcesamiento()
    {
        try
        {
            Console.WriteLine($"********Empieza Procesamiento********");

            // ConsultarToken returns false only if it throws, and then nothing is selected or
            // sent.
            var EsTokenValido = ConsultarToken();

            if (!EsTokenValido)
            {
                return;
            }

            //Obtenemos la lista de todos los documentos que estan en estado 0
            var listaDocumentos = operacionesBD
                .Select<FacturaElectronicaDetalleDTO>(sentenciaSQLDocumentos)
                .ToList();

            // An empty result ends the run with no work done.
            if (listaDocumentos?.Count > 0)
            {
                if (enviarParalelo)
                {
                    //Dividimos la lista original en varias listas
                    var listaDeListas = listaDocumentos.SplitList(50);

                    foreach (var lista in listaDeListas)
                    {
                        // A fresh semaphore per batch lets at most 8 sends run at once; maxCount
                        // 10 only caps how high Release may raise the count.
                        var throttler = new SemaphoreSlim(initialCount: 8, maxCount: 10);
                        try
                        {

                            var tasks = lista
                            .Select(async item =>
                            {
                                try
                                {
                                    await throttler.WaitAsync();
                                    await ProcesarEnvioDIANApi(item);
                                }
                                finally
                                {
                                    throttler.Release();
                                }
                            });

                            // This path has no per-item catch. An exception escaping
                            // ProcesarEnvioDIANApi surfaces here, reaches the outer catch and is
                            // rethrown, so the remaining batches are not processed.
                            await Task.WhenAll(tasks);
                        }
                        finally
                        {
                            throttler?.Dispose();
                        }


                    }
                }
                else
                {
                    foreach (var item in listaDocumentos)
                    {
                        // Each document is isolated here, so one failure is logged and the loop
                        // moves on to the next.
                        try
                        {
                            await ProcesarEnvioDIANApi(item);
                        }
                        catch (Exception ex)
                        {
                            Eventos.ProcesarEventos("Envio DIAN API", "", "", "", "Error en IniciarProcesamiento " + ex.Message, ex.StackTrace);
                        }
                    }
                }
            }

        }
        catch (Exception ex)
        {
            Eventos.ProcesarEventos("Envio DIAN API", "", "", "", "Error en IniciarProcesamiento " + ex.Message, ex.StackTrace);
            throw;
        }
    }

    /// <summary>
    /// Realiza el procesamiento del documento indivudal
    /// </summary>
    /// <param name="documento"></param>
    /// <returns></returns>
    private async Task ProcesarEnvioDIANApi(FacturaElectronicaDetalleDTO documento)
    {
        Console.WriteLine($"Procesando {documento?.documentoNumero} de empresa {documento.empresaNombre} a las {DateTime.Now}");
        try
        {
            // The XML path is the third space-separated token of documentoParametrosEnvio, with
            // slashes turned into backslashes and quotes removed. For example, a b "C:/Docs/f.xml"
            // yields C:\Docs\f.xml. The path itself must contain no spaces, and fewer than three
            // tokens throws into the catch below.
            var rutaXML = documento
            .documentoParametrosEnvio
            .Replace(" ", "|")
            .Split('|')[2]
            .Replace("/", "\\")
            .Replace("\"", "");

            Console.WriteLine($"Verificando XML y PDF a las {DateTime.Now}");
            // Besides deciding whether to send, this check may write state 4 or 5 before anything
            // goes to the API.
            bool existenDocumentos = VerificarXmlYPdf(rutaXML, documento);
            Console.WriteLine($"Existen Documentos {existenDocumentos} a las {DateTime.Now}");
            if (existenDocumentos && File.Exists(rutaXML))
            {


                var xmlContenido = LeerArchivos.LeerArchivoAString(rutaXML, new UTF8Encoding(false));

                // If IsValidString rejects the content, no request is made and the state stays as
                // the check above left it.
                if (xmlContenido.IsValidString())
                {
                    var respuestaApi = await EnvioDIAN(xmlContenido);

                    ProcesarRespuesta(respuestaApi, documento);
                }

            }

        }
        catch (Exception ex)
        {
            // Errors are logged and not rethrown, so the sequential loop and the state-3 loop
            // continue with the next document.
            Eventos.ProcesarEventos(RutaPrincipal.EventoInicio, documento.documentoConfiguracionProcesamiento);
            Eventos.ProcesarEventos("Envio DIAN API", documento.documentoNumero, documento.documentoNumero + "____", "", "Error en EnvioXML_DIAN_API " + ex.Message, ex.StackTrace);
            EventosGuardar.EscribirEventos("True|True|True|True");
        }

        Console.WriteLine($"Fin Envio {documento?.documentoNumero} de empresa {documento.empresaNombre} a las {DateTime.Now}");
        Console.WriteLine($"**************************************************************************");


    }

    /// <summary>
    /// Invoca el API de DIAN
    /// </summary>
    /// <param name="contenidoXml"></param>
    /// <returns></returns>
    private async Task<RespuestaSendDian> EnvioDIAN(string contenidoXml)
    {
        try
        {
            // The XML is Base64-encoded and posted as the body to the SendDian endpoint of the
            // client's base address; the reply is deserialized into RespuestaSendDian.
            var xmlBase64 = contenidoXml.CodificarBase64();

            Console.WriteLine($"Enviando al APi a las {DateTime.Now}");
            // Envia la solicitud POST a la url base del api, con el endpoint especificado
            var response = await nraApiClient.PostContentStringAsync<RespuestaSendDian>("SendDian", xmlBase64);


            return response ?? null;

        }
        catch (Exception)
        {
            // Errors propagate to the caller, whose catch logs them.
            throw;
        }

    }

    /// <summary>
    /// Aqui se recibe la respuesta del API
    /// </summary>
    /// <param name="respuestaApi"></param>
    /// <param name="documento"></param>
    private void ProcesarRespuesta(RespuestaSendDian respuestaApi, FacturaElectronicaDetalleDTO documento)
    {
        Console.WriteLine($"Procesando respuesta a las {DateTime.Now}");
        // A null reply, or one without StatusCode or StatusDescription, returns without writing
        // any file or state.
        if (respuestaApi?.StatusCode == null || respuestaApi?.StatusDescription == null)
        {
            return;
        }

        try
        {
            // Starts true so that non-200 replies, which never copy files, are judged below only
            // by TrackId and code 98.
            var moverArchivos = true;

            var rutaXML = documento
           .documentoParametrosEnvio
           .Replace(" ", "|")
           .Split('|')[2]
           .Replace("/", "\\")
           .Replace("\"", "");

            if (respuestaApi.StatusCode == "200")
            {
                // The offset passed to SafeSubstring on documentoArchivoNombreXML is 3 for
                // document type 95 and 2 for any other type; the result gets an ad prefix and an
                // .xml extension.
                var tipoDocLength = documento?.documentoTipo == "95" ? 3 : 2;

                //Guardar archivo de DIAN Attached Document
                var nombreAttachedDocument = "ad" + documento.documentoArchivoNombreXML.SafeSubstring(tipoDocLength, documento.documentoArchivoNombreXML.Length) + ".xml";

                // The attached document is written into the same folder as the XML.
                var rutaAttach = Path.Combine(Path.GetDirectoryName(rutaXML), nombreAttachedDocument);

                // An existing attached document is kept, not overwritten; the decoded Document
                // field is written as UTF-8 without a byte-order mark.
                if (!File.Exists(rutaAttach))
                {
                    File.WriteAllText(rutaAttach, respuestaApi.Document.DecodificarBase64(), new UTF8Encoding(false));
                }

                // The copy result decides below whether the document goes to state 3.
                moverArchivos = MoverArchivos(rutaXML, rutaAttach, nombreAttachedDocument, documento.documentoConfiguracionProcesamiento);

            }

            // State 3 is written when the copy failed, when the description contains TrackId, or
            // when the code is 98. For example, code 200 with a successful copy and no TrackId
            // writes nothing; a non-200 code whose description contains TrackId writes 3.
            if (!(moverArchivos && !respuestaApi.StatusDescription.Contains("TrackId")) || respuestaApi.StatusCode == "98")
            {
                operacionesBD.UpdateEstado(updateEstado,
                    documento.empresaIdentificador,
                    documento.documentoNumero,
                    documento.documentoTipo,
                    "3");
            }


        }
        catch (Exception)
        {
            throw;
        }
    }

    /// <summary>
    /// Verificamos la existencia de archivos XML y PDF para un documento
    /// </summary>
    /// <param name="rutaXML"> Ruta de XML de el documento </param>
    /// <param name="documento"> Informacion del docmento </param>
    /// <param name="GuardarEstado"></param>
    /// <returns></returns>
    private bool VerificarXmlYPdf(string rutaXML, FacturaElectronicaDetalleDTO documento, bool GuardarEstado = true)
    {
        try
        {
            string[] rutasCopiaPDF;
            // Without a configured entry, the copy folders are derived by replacing \PDF in the
            // XML folder: C:\Docs\PDF\Emp gives C:\Docs\CopiaPDF\Emp and C:\Docs\CopiaPDF2\Emp.
            if (ConfiguracionesRutas.ContainsKey(documento.documentoConfiguracionProcesamiento))
            {
                rutasCopiaPDF = ConfiguracionesRutas[documento.documentoConfiguracionProcesamiento];
            }
            else
            {
                rutasCopiaPDF = new string[]
                {
                    Path.GetDirectoryName(rutaXML).Replace("\\PDF","\\CopiaPDF"),
                    Path.GetDirectoryName(rutaXML).Replace("\\PDF","\\CopiaPDF2")
                };

            }
            //Verificar Archivo de log
            var rutalog = Path.Combine(Path.GetDirectoryName(rutaXML), documento.documentoNumero + ".log");
            // A file named after the document number with a .log extension, next to the XML, marks
            // the document; when it exists, the PDF counts as missing.
            var existeLog = File.Exists(rutalog);
            var existePdf = !existeLog;

            // With GuardarEstado false, the log is not acted on and control falls to the PDF
            // check, so existePdf then depends only on the PDF file.
            if (existeLog && GuardarEstado)
            {
                operacionesBD.UpdateEstado(updateEstado,
                           documento.empresaIdentificador,
                           documento.documentoNumero,
                           documento.documentoTipo,
                           "4");
            }
            else
            {
                //Verificar si existe el PDF
                var tipoDocLength = documento?.documentoTipo == "95" ? 3 : 2;

                // The PDF is looked for only in the first copy folder, named like the attached
                // document but with .pdf.
                var rutaPdf = Path.Combine(rutasCopiaPDF[0],
                    "ad" + documento.documentoArchivoNombreXML.SafeSubstring(tipoDocLength, documento.documentoArchivoNombreXML.Length) + ".pdf");

                existePdf = File.Exists(rutaPdf);
                // A missing PDF moves the document to state 4 only when ultimoAcceso is more than
                // 60 minutes old. A document with no ultimoAcceso, or a more recent one, keeps its
                // state.
                if (!existePdf && documento.ultimoAcceso.HasValue
                    && (DateTime.Now - documento.ultimoAcceso.Value).TotalMinutes > 60
                    && GuardarEstado)
                {
                    operacionesBD.UpdateEstado(updateEstado,
                     documento.empresaIdentificador,
                     documento.documentoNumero,
                     documento.documentoTipo,
                     "4");
                }
            }

            //Verificar si tiene caracteres especiales y cambiar de estado
            var existeProblemPDF = documento.documentoEstadoDIANVerificacionFuncional.Contains("Error Caracteres especiales en los datos");
            // This check runs whatever the branches above did, so a single call can write state 4
            // and then state 5.
            if (existeProblemPDF & GuardarEstado)
            {
                operacionesBD.UpdateEstado(updateEstado,
                                          documento.empresaIdentificador,
                                          documento.documentoNumero,
                                          documento.documentoTipo,
                                          "5");
            }

            // True only when the XML exists, there is no special-character error and the PDF was
            // found; with GuardarEstado true, an existing log file also makes it false.
            return (File.Exists(rutaXML) && !existeProblemPDF) && existePdf;


        }
        catch (Exception)
        {

            throw;
        }

    }

    private bool MoverArchivos(string rutaXML, string rutaAttach, string nombreAttachedDocument, string nombreConfiguracion)
    {
        try
        {
            string[] rutasCopiaPDF;
            // Same folder resolution as VerificarXmlYPdf, but here both folders are passed on.
            if (ConfiguracionesRutas.ContainsKey(nombreConfiguracion))
            {
                rutasCopiaPDF = ConfiguracionesRutas[nombreConfiguracion];
            }
            else
            {
                rutasCopiaPDF = new string[]
                {
                    Path.GetDirectoryName(rutaXML).Replace("\\PDF","\\CopiaPDF"),
                    Path.GetDirectoryName(rutaXML).Replace("\\PDF","\\CopiaPDF2")
                };

            }

            // The XML file name without extension and without _SinFirma identifies the input, so
            // F001_SinFirma.xml gives F001.
            var DirInput = Path.GetFileNameWithoutExtension(rutaXML).Replace("_SinFirma", "");

            // The helper's boolean is the copy outcome that ProcesarRespuesta and
            // ProcesarDocumentosConEstado act on.
            return MoverArchivosAPublicar.MoverArchivosAAlbeNiaWebSimple(rutaAttach, rutasCopiaPDF, DirInput,
                nombreAttachedDocument);

        }
        catch (Exception ex)
        {
            // Logged under the attached document name, then rethrown to the caller.
            Eventos.ProcesarEventos("Envio DIAN API: Copiar Archivos", nombreAttachedDocument, nombreAttachedDocument + "____", "", "Error en MoverArchivos " + ex.Message, ex.StackTrace);
            throw;
        }
    }

    /// <summary>
    /// Consume el API que valida que exista la conexión
    /// </summary>
    /// <returns></returns>
    private bool ConsultarToken()
    {
        // Returns true, which lets both entry points proceed; the catch would log and return
        // false, stopping the run without raising an exception.
        var response = string.Empty;
        try
        {
            response = "<JWT_TOKEN>";
            return true;
        }
        catch (Exception ex)
        {
            Eventos.ProcesarEventos("Envio DIAN API", "", "", "", "Error en ConsultarToken:" + response + "/" + ex.Message, ex.StackTrace);
            return false;
        }
    }

    private Dictionary<string, string[]> LeerConfiguraciones()
    {
        var rutasCopiaPDF = new Dictionary<string, string[]>();

        try
        {
            var rutaReadConfig = Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, "RutaSQLiteProcesos.ini");
            // RutaSQLiteProcesos.ini may hold the path of a SQLite file; a missing ini gives an
            // empty value.
            var CadenaConexionSQlite = File.Exists(rutaReadConfig) ? LeerArchivos.LeerArchivoAString(rutaReadConfig).Trim() : string.Empty;

            // The default process connection is used when that path is blank or the file does not
            // exist; otherwise the path is placed into the CadenaConexionSQlite format.
            string ConexionProcesos = string.IsNullOrWhiteSpace(CadenaConexionSQlite) || !File.Exists(CadenaConexionSQlite) ? RutaPrincipal.ConexionProcesosSQlite : string.Format(RutaPrincipal.CadenaConexionSQlite, CadenaConexionSQlite);

            var EjecutarSelectSql = new EjecutarSelectSql();
            // Only active processes flagged FEVP are read. Grouping by nombreProceso keeps one row
            // per name, so Dictionary.Add below meets no duplicate key.
            var QueryStatementProcesos = "SELECT nombreProceso, directorioArchivoCopiaPDF, campo119 FROM Procesos Where campo230='FEVP' AND activarProceso='True' group by nombreProceso";


            var dataSet = EjecutarSelectSql.SeleccionarSelect(QueryStatementProcesos, ConexionProcesos);


            var retorno = dataSet?.Tables?[0].Select();

            // With no rows the dictionary stays empty, and every lookup falls back to the derived
            // copy folders.
            if (retorno != null && retorno.Length != 0)
            {
                for (int i = 0; i < retorno.Length; ++i)
                {
                    // Columns are read by position: column 0 is the key, and columns 1 and 2
                    // become the two copy folders.
                    var rutas = new string[2] { retorno[i][1].ToString(), retorno[i][2].ToString() };
                    rutasCopiaPDF.Add(retorno[i][0].ToString(), rutas);

                }

            }

            return rutasCopiaPDF;

        }
        catch (Exception ex)
        {
            Console.WriteLine(ex.Message);

            throw;
        }
    }

    /// <summary>
    /// Procesa incialmente los documentos que estan en estado 3. Si estan en error de verificación funcional los manda a seguir procesando.
    /// </summary>
    /// <returns></returns>
    public async Task ProcesarDocumentosConEstado()
    {
        try
        {

            //Obtenemos la lista de todos los documentos que estan en estado 3
            var listaDocumentos = operacionesBD
                .Select<FacturaElectronicaDetalleDTO>(sentenciaSQLDocumentoEstado3);



            // The list is checked before the token, so an empty result returns without calling
            // ConsultarToken.
            if (listaDocumentos is null || listaDocumentos?.Count() <= 0) { return; }

            var EsTokenValido = ConsultarToken();

            if (!EsTokenValido)
            {
                return;
            }

            foreach (var documento in listaDocumentos)
            {
                try
                {

                    //En el estado 3 si ya fue aceptado se hace el despacho caso contrario se envia a procesar.
                    var rutaXML = documento
                    .documentoParametrosEnvio
                    .Replace(" ", "|")
                    .Split('|')[2]
                    .Replace("/", "\\")
                    .Replace("\"", "");

                    // Documents whose XML file is gone are skipped with no state change.
                    if (File.Exists(rutaXML))
                    {
                        //Guardar archivo de DIAN Attached Document
                        var nombreAttachedDocument = "ad" + documento.documentoArchivoNombreXML.SafeSubstring(2, documento.documentoArchivoNombreXML.Length) + ".xml";

                        // Here the attached name is built with a fixed offset of 2 into the XML
                        // name, for every document type.
                        var rutaAttach = Path.Combine(Path.GetDirectoryName(rutaXML), nombreAttachedDocument);

                        // Only states 3 and 4 are handled; rows in any other state are skipped.
                        switch (documento.documentoEstado)
                        {
                            case 3:
                                // A document is resent when its functional verification text
                                // contains TrackId, its DIAN state is 98, or no attached document
                                // exists yet; otherwise only the copy is retried.
                                if (documento.documentoEstadoDIANVerificacionFuncional.Contains("TrackId") || documento.documentoEstadoDIAN == "98" || !File.Exists(rutaAttach))
                                {
                                    await ProcesarEnvioDIANApi(documento).ConfigureAwait(false);
                                }
                                else
                                {
                                    var CompletadoConExito = true;
                                    // A successful copy sets state 0; a failed copy leaves the
                                    // state unchanged.
                                    CompletadoConExito = MoverArchivos(rutaXML, rutaAttach, nombreAttachedDocument, documento.documentoConfiguracionProcesamiento);

                                    //Guardar estado finalizado
                                    if (CompletadoConExito)
                                    {
                                        operacionesBD.UpdateEstado(updateEstado,
                                        documento.empresaIdentificador,
                                        documento.documentoNumero,
                                        documento.documentoTipo,
                                        "0");
                                    }

                                }

                                break;

                            case 4:
                                // With GuardarEstado false, this check only decides whether to
                                // send and writes no state itself; ProcesarRespuesta may still
                                // write state 3 afterwards.
                                bool existenDocumentos = VerificarXmlYPdf(rutaXML, documento, false);

                                if (existenDocumentos && File.Exists(rutaXML))
                                {

                                    var xmlContenido = LeerArchivos.LeerArchivoAString(rutaXML, new UTF8Encoding(false));

                                    if (xmlContenido.IsValidString())
                                    {
                                        var respuestaApi = await EnvioDIAN(xmlContenido);

                                        ProcesarRespuesta(respuestaApi, documento);
                                    }
                                }
                                break;
                        }



                    }
                }
                catch (Exception ex)
                {

                    // Per-document errors are only printed to the console, and the loop continues.
                    Console.WriteLine(ex.Message);
                }

            }

        }
        catch (Exception)
        {
            throw;
        }
    }

    /// <summary>
    /// Obtener los rangos de la resolucion generados por DIAN
    /// </summary>
    /// <param name="nitOBligadoAFacturar"></param>
    /// <returns></returns>
    public static RespuestaResolucion ConsultarRangosResolucion(string nitOBligadoAFacturar)
    {
        try
        {
            // Being static, the method builds its own client instead of using the instance field.
            var nraApiClient = new ConsumirRESTApi(GuardarEventosProcesamiento.nraApiClient);

            // Sends a GET to Resoluciones/ followed by the NIT with surrounding whitespace
            // trimmed.
            return nraApiClient.GetContent<RespuestaResolucion>($"Resoluciones/{nitOBligadoAFacturar.Trim()}");
        }
        catch (Exception ex)
        {
            // Any error, including a null NIT failing at Trim, is logged and the method returns
            // null.
            var Eventos = new ProcesarEventos();
            Eventos.ProcesarEventos("EnvioXML_DIAN", nitOBligadoAFacturar, "_ _ _ _ _", "", ex.Message, ex.StackTrace);
        }

        return null;
    }


}
