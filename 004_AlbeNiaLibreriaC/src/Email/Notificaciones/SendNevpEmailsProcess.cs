using Dapper;
using AlbeNia.BaseDatos;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Email.Notificaciones;
using AlbeNia.LibreriaC.Modelos.TablasBaseDatos;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading.Tasks;

namespace AlbeNia.LibreriaC.Email.Notificaciones
{
    /// <summary>
    /// Clase principal para procesar y enviar correos electrónicos asociados a nómina electrónica.
    /// </summary>
    public class SendNevpEmailsProcess
    {
        // Cadena de consulta SQL para recuperar documentos pendientes de enviar
        private readonly string documentQuery;
        // Cadena de conexión a la base de datos
        private readonly string conectionString;
        // Configuraciones de correo electrónico recuperadas de la base de datos
        private readonly Dictionary<string, string[]> emailConfigurations;

        /// <summary>
        /// Constructor que carga la configuración de la aplicación e inicializa el entorno de procesamiento.
        /// </summary>
        /// <param name="configuracionSQLiteProcesos">Ruta al archivo de configuración SQLite para procesos.</param>
        public SendNevpEmailsProcess(string configuracionSQLiteProcesos)
        {
            ConsultarProcesoNRA _procesoNRA = new ConsultarProcesoNRA();
            try
            {
                // Leemos la ruta de la base de datos desde el archivo de configuración
                string ConexionSqlite = LeerArchivos.LeerArchivoAString(configuracionSQLiteProcesos).Trim();
                // Use the database path from the file only when it is non-empty and the file
                // exists; otherwise fall back to the default process connection.
                string connection = ConexionSqlite.IsValidString() && File.Exists(ConexionSqlite) ?
                    string.Format(RutaPrincipal.CadenaConexionSQlite, ConexionSqlite) :
                    RutaPrincipal.ConexionProcesosSQlite;

                _procesoNRA.ConsultarProceso("ENVIO CORREO NEVP EXITOSOS", connection);
                emailConfigurations = ProcesarConfiguraciones(connection);

                // Recuperamos la configuración del procesamiento para el envio de los correos.
                string[] configuracion = RutaPrincipal.DatosConfiguracion[298].ToString().Split(new string[] { "|&" }, StringSplitOptions.None);

                // Without a "|&" separator there is no second segment, so documentQuery stays
                // null.
                if (configuracion?.Length > 1)
                {
                    documentQuery = (configuracion).ElementAtOrDefault(1);
                }
                // The connection string is the part after the first '|' in the first segment. With
                // input "x|Server=...|&SELECT ..." it yields "Server=...".
                conectionString = ((configuracion).ElementAtOrDefault(0)?.Split('|')).ElementAtOrDefault(1);
            }
            catch (Exception ex)
            {
                // Clase que procesa eventos y errores
                ProcesarEventos Eventos = new ProcesarEventos();
                Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
                // Rethrow after logging so the object is never left built without its
                // configuration.
                throw;
            }
        }

        /// <summary>
        /// Procesa una serie de configuraciones de correo a partir de una cadena de conexión local.
        /// </summary>
        /// <param name="localConectionStirng">Cadena de conexión a la base de datos local..</param>
        private Dictionary<string, string[]> ProcesarConfiguraciones(string localConectionStirng)
        {
            // Clase encargada de usar los Metodos para realizar consultas en la BD
            EjecutarSelectSql SQLite = new EjecutarSelectSql();
            Dictionary<string, string[]> configuracionDict = new Dictionary<string, string[]>();

            // Recuperamos la consulta para recuperar la configuracion correspondiente al adaptador.
            string SQlEquery = RutaPrincipal.DatosConfiguracion[297].ToString();
            // The local connection string is placed in front of the query text, and the combined
            // string is what SeleccionarSelect receives.
            SQlEquery = localConectionStirng + SQlEquery;

            // Consultamos la configuración de adaptador (base de datos)
            DataSet dsAdaptador = SQLite.SeleccionarSelect(SQlEquery, "");

            // Recorremos la configuracion retornada por el Dataset
            foreach (DataRow item in dsAdaptador.Tables["EjecucionSelect"]?.Rows)
            {
                // Obtenemos los parametros de configuración.
                string[] configSplit = item[1].ToString().Split('|');

                // Validamos el protocolo de envio.
                bool configurationValidate = (configSplit[0].Contains("smtp", StringComparison.OrdinalIgnoreCase) || configSplit[0].Contains("api", StringComparison.OrdinalIgnoreCase)) &&
                    (configSplit[0].Contains("smtp", StringComparison.OrdinalIgnoreCase) ? ValidarParametrosConfiguracion(configSplit, true) :
                    ValidarParametrosConfiguracion(configSplit, false));

                // Si la configuracion es valida, actualizamos la configuracion primaria y validamos su existencia en el Diccionario.
                if (configurationValidate && !configuracionDict.ContainsKey(item[0].ToString()))
                {
                    // The pipe-separated fields keep their own positions, and columns 2 to 8 are
                    // appended after them. Positions such as 12, 18, 19, 22 and 23 read later
                    // therefore depend on how many pipe fields the configuration string holds.
                    List<string> configList = configSplit.ToList();
                    configList.Add(item[2].ToString());
                    configList.Add(item[3].ToString());
                    configList.Add(item[4].ToString());
                    configList.Add(item[5].ToString());
                    configList.Add(item[6].ToString());
                    configList.Add(item[7].ToString());
                    configList.Add(item[8].ToString());
                    configuracionDict.Add(item[0].ToString(), configList.ToArray());
                }
            }
            return configuracionDict;
        }

        /// <summary>
        /// Valida que la configuración recibida cuente con todos los parametros necesarios para ser configurada y valida para enviar el correo.
        /// </summary>
        /// <param name="configuracion">Arreglo con los parametros de configuración para validar.</param>
        /// <param name="protocoloSMTP">Indica si corresponde a protocolo SMTP, de no ser el caso, no valida correo y Puerto.</param>
        private bool ValidarParametrosConfiguracion(string[] configuracion, bool protocoloSMTP)
        {
            // Positions 1 to 3 must hold something other than dots; a value made only of dots
            // counts as empty.
            bool configurationValid = false;
            // Validamos la estructura del protocolo (posiciones 1,2 y 3)
            if (configuracion != null && configuracion.Length >= 7 &&
                configuracion[1].Replace(".", "").IsValidString() && 
                configuracion[2].Replace(".", "").IsValidString() &&
                configuracion[3].Replace(".", "").IsValidString())
            {
                configurationValid = true;
            }
            // Validamos los parametros de configuracion del correo.
            if(configurationValid && protocoloSMTP)
            {
                // Only SMTP needs the server (6) and port (7); API configurations skip this check.
                if (!configuracion[6].Replace(".", "").IsValidString() || !configuracion[7].Replace(".", "").IsValidString())
                {
                    configurationValid = false;
                }
            }
            return configurationValid;
        }

        /// <summary>
        /// Ejecuta el proceso principal: recupera documentos de la BD, genera XMLs según rutas, y envía correos conforme a las configuraciones.
        /// </summary>
        public async Task StartSendEmail()
        {
            string[] settings = default;
            // Clase encargada de las Operaciones con la base de datos.
            OperacionesBaseDatos bdOperations = new OperacionesBaseDatos(conectionString);
            // Obtenemos los archivos a enviar por correo.
            IEnumerable<NominaElectronicaDetalle> documentsToSend = await bdOperations.SelectAsync<NominaElectronicaDetalle>(documentQuery);

            foreach (NominaElectronicaDetalle document in documentsToSend)
            {
                /// <summary>
                /// Respositorio de logs de envio exitoso.
                /// </summary>
                FileInfo emailLogFile = null;
                /// <summary>
                /// Logs internos de de proceso de envio.
                /// </summary>
                List<string> emailLog = new List<string> { "___________________________________________________________", $"Mensaje Correo:{DateTime.Now:yyyy-MM-dd HH:mm:ss:ffffzzz}" };
                try
                {
                    // Separamos los parametros de envio y recuperamos la configuración de envio por la diccionario.
                    string[] sendParameters = document?.documentoParametrosEnvio?.Split(' ');                
                    string settingsName = document?.documentoConfiguracionProcesamiento.Trim();
                    // Skip the document when there are fewer than four send parameters, when its
                    // configuration name is not among the valid loaded configurations, or when
                    // position 23 (the processed-files directory) is empty. A skipped document
                    // gets no status update and no log entry.
                    if (sendParameters == null || sendParameters.Length <= 3 || !emailConfigurations.TryGetValue(settingsName, out settings) ||
                        !settings.ElementAtOrDefault(23).IsValidString())
                    {
                        continue;
                    }

                    // Ruta del archivo de AttachedDocument donde saldrá el cufe del documento a enviar para adjuntar.
                    string xmlAdName = document?.documentoTipo == "103" ? document?.documentoArchivoNombreXML.Replace("niae", "ad") :
                                        document?.documentoArchivoNombreXML.Replace("nie", "ad");
                    // Ruta del archivo procesor formado por la configuracion (Carpeta XML) y el nombre extraido del Archivo.
                    string xmlFilePath = sendParameters.ElementAtOrDefault(2)?.Replace("\"", "");
                    // Ruta del archivo procesado pdf y xml formado por la configuracion directorio procesado, y con su mismo nombre con extension respectiva
                    string pdfFilePath = Path.Combine(settings.ElementAtOrDefault(23), Path.ChangeExtension(xmlAdName, "pdf"));
                    // The AttachedDocument XML is expected beside the PDF, with the same name and
                    // an .xml extension.
                    string xmlAdPath = Path.ChangeExtension(pdfFilePath, "xml");

                    // Continuamos si no existe ninguno de los archivos en las rutas relacionadas.
                    if (!File.Exists(xmlFilePath) || !File.Exists(pdfFilePath) || !File.Exists(xmlAdPath))
                    {
                        // All three files must exist before anything is zipped or sent.
                        continue;
                    }

                    // Obtenemos la información de los archivos para crear la estructura del correo.
                    FileInfo xmlFile = new FileInfo(xmlFilePath);
                    FileInfo pdfFile = new FileInfo(pdfFilePath);

                    // Comprimimos el XML y PDF en formato zip
                    string nombreZip = "z" + pdfFile.Name.SafeSubstring(2, pdfFile.Name.Length);
                    string rutaArchivoZip = Path.Combine(pdfFile.DirectoryName, Path.ChangeExtension(nombreZip, "zip"));

                    if (File.Exists(xmlAdPath))
                    {
                        ComprimirArchivos.ComprimirArchivoZip(rutaArchivoZip, new string[] { xmlAdPath, pdfFile.FullName });
                    }

                    // Recuperamos el Log de envio exitoso del correo.
                    string emailLogPath = Path.Combine(settings.ElementAtOrDefault(22), "_" + document.documentoConfiguracionProcesamiento + "_LogCorreo.txt");
                    // This is assigned before any later step can throw, so the catch block can
                    // write to this log. An exception earlier than this leaves it null.
                    emailLogFile = new FileInfo(emailLogPath);

                    // Generamos El cuerpo del correo
                    string htmlPath = settings.ElementAtOrDefault(12).Replace("Ruta-", "");
                    // A missing template file yields null, which sends the document down the
                    // failure branch.
                    string plantillaHTML = File.Exists(htmlPath) ? LeerArchivos.LeerArchivoAString(htmlPath, Encoding.UTF8) : null;

                    // Validamos la configuración para crear el contexto del mensaje.
                    string credenciales = (settings).ElementAtOrDefault(2);
                    string nitObligado = document?.empresaIdentificador;
                    string nitAdquiriente = document?.clienteIdentificador;
                    string clienteCorreoBD = document?.clienteCorreo;
                    // Recipients configured at position 18 take precedence over the client e-mail
                    // from the database.
                    string emailAdresses = GenerarRecipientesEmail((settings).ElementAtOrDefault(18), clienteCorreoBD);

                    // Validamos la existencia de correos y el estado de las credenciales y plantilla.
                    string recipienteEmails = ValidarDireccionesEmail(emailAdresses, ref emailLog);
                    // Send only when credentials, at least one valid recipient, the document type
                    // and the template are all present. Otherwise the failure status records which
                    // of them is missing.
                    if (credenciales.Replace(".", "").IsValidString() && recipienteEmails.IsValidString() &&
                        document.documentoTipo.IsValidString() && plantillaHTML.IsValidString())
                    {
                        // Info para el envio del archivo.
                        string remitenteEmail = settings.ElementAtOrDefault(1);
                        // CC addresses use ';' or ',' as separators; invalid CC entries are
                        // dropped and logged just like the main recipients.
                        string recipienteCCEmails = ValidarDireccionesEmail((settings).ElementAtOrDefault(19).Replace(';',',').Trim(), ref emailLog);
                        string asuntoMensaje = this.GenerarAsuntoCorreo(document, document?.documentoTipo);
                        string servidorSMTP = (settings).ElementAtOrDefault(6);
                        string puertoServidor = (settings).ElementAtOrDefault(7);
                        string cuerpoMensaje = ConstruirCuerpoMensaje.GenerarCuerpoMensaje(plantillaHTML, document);
                        string renombrarCorreo = (settings).ElementAtOrDefault(3);

                        // Garantizamos la existencia del directorios para logs.
                        if (!emailLogFile.Exists)
                        {
                            Directory.CreateDirectory(emailLogFile.DirectoryName);
                            // Create returns an open stream, which is disposed at once so the log
                            // writer can open the file afterwards.
                            emailLogFile.Create().Dispose();
                        }

                        // Generamos el log de envio de emails exitoso.
                        emailLog.Add($"De:{remitenteEmail}");
                        emailLog.Add($"A:{recipienteEmails}");
                        emailLog.Add($"CC:{recipienteCCEmails}");
                        emailLog.Add($"Inicia Envío:{DateTime.Now:yyyy-MM-dd HH:mm:sszzz}");


                        EnviarCorreos EnviarCorreo = new EnviarCorreos(remitenteEmail, recipienteEmails, recipienteCCEmails, rutaArchivoZip,
                            asuntoMensaje, cuerpoMensaje, null, puertoServidor, servidorSMTP, credenciales, renombrarCorreo, null);
                        // Position 0 holds the protocol, which was already validated as containing
                        // "smtp" or "api".
                        if (settings[0].Contains("api", StringComparison.OrdinalIgnoreCase))
                        {
                            EnviarCorreo.UniqueArguments = new Dictionary<string, string>
                            {
                                { "numeroDocumento", document?.documentoNumero ?? "" },
                                { "empresaIdentificador", document?.empresaIdentificador ?? "" },
                                { "nombreCliente", document.clienteNombre ?? "" },
                                { "listaCorreos", recipienteEmails + (!recipienteCCEmails.IsValidString() ? "" : "," + recipienteCCEmails) },
                                { "asuntoMensaje", asuntoMensaje }
                            };

                            // Generamos el envio de correo con api
                            EnviarCorreo.EnviarCorreoAPI();
                        }
                        else
                        {
                            // Generamos el envio de correo por smtp
                            EnviarCorreo.EnviarCorreoSMTP();
                        }

                        // Generamos el log de los emails enviados
                        emailLog.Add($"Fin Envío:{DateTime.Now:yyyy-MM-dd HH:mm:sszzz}");
                        emailLog.Add("___________________________________________________________");

                        // Actualizamos el campo del documento con el estado exitoso
                        document.documentoEstadoSendGrid = $"Procesado Adaptador: {DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss:zzz", CultureInfo.InvariantCulture)};";
                        // The success status is saved before the log file is written. If the log
                        // write fails, the catch block still runs, but the database already shows
                        // the document as sent.
                        await bdOperations.UpdateAsync(document);
                        EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacionA(emailLogFile.FullName, emailLog);
                    }
                    else
                    {
                        // Manejo de los errores, sumado la falta de existencia de plantilla o correo a realizar el envio. 
                        string mensajeError = GenerarMensajeError(credenciales, recipienteEmails, document?.documentoTipo, plantillaHTML);

                        // Actualizamos el campo del documento con el estado fallido y log del error.
                        document.documentoEstadoSendGrid = $"'Procesado Adaptador: {mensajeError} {DateTime.Now.ToString("yyyy-MM-dd HH:mm:sszzz", CultureInfo.InvariantCulture)};'";
                        await bdOperations.UpdateAsync(document);
                    }
                    // Clear the settings so the next document cannot reuse this configuration.
                    settings = null;
                }
                catch (Exception ex)
                {
                    // Clase que procesa eventos y errores.
                    ProcesarEventos Eventos = new ProcesarEventos();
                    Eventos.ProcesarEventos(RutaPrincipal.EventoCorreo, "", "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
                    // The error entry goes into this document's log buffer, which is then written
                    // to the same send log file.
                    emailLog.Add($"{ex.Message}-{DateTime.Now:yyyy-MM-dd HH:MM:SSdhh:mm}");
                    emailLog.Add(ex.StackTrace ?? "");
                    emailLog.Add("___________________________________________________________");

                    // Fallos de envio,  mensajes y registros de eventos
                    EscribirArchivosLogs.EscribirError($"Excepcion=  {ex.Message} | {ex.StackTrace}", "ErrorLogEnvioCorreo");
                    // When the exception came before the log path was known, the path passed here
                    // is null.
                    EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacionA(emailLogFile?.FullName, emailLog);
                }
                // Reset per document so a later failure cannot write into this document's log
                // file.
                emailLogFile = null;
            }
        }

        /// <summary>
        /// Genera la lista de direcciones de correo destinatarias según las configuraciones o datos recuperados de la BD.
        /// </summary>
        /// <param name="settingsEmail">Correos configurados en la base de datos de configuración de envio.</param>
        /// <param name="bdEmail">Email del cliente parametrizado en los objetos del documento.</param>
        private string GenerarRecipientesEmail(string settingsEmail, string bdEmail)
        {
            // Separators in the client e-mail are normalized from ';' to ',' because validation
            // splits on ','.
            return settingsEmail.IsValidString() ? settingsEmail.Trim() : bdEmail.Replace(';', ',').Trim();
        }


        /// <summary>
        /// Valida cada dirección de email en el listado, y acumula las direcciones válidas. Escribe mensajes de error en el log si alguna es invalida
        /// </summary>
        /// <param name="emailAddresses">Emails separados por coma para validaciñon.</param>
        private string ValidarDireccionesEmail(string emailAddresses, ref List<string> emailLog)
        {
            string recipientValid = string.Empty;
            if (emailAddresses.IsValidString())
            {
                // Empty entries from doubled or trailing commas are dropped before validation.
                string[] emails = emailAddresses.Split(new string[] { "," }, StringSplitOptions.RemoveEmptyEntries);
                foreach (string address in emails)
                {
                    if (RegexUtilities.IsValidEmail(address.Trim()))
                    {
                        recipientValid = !string.IsNullOrEmpty(recipientValid) ? recipientValid + "," + address.Trim() :recipientValid + address.Trim();
                    }
                    else
                    {
                        emailLog.Add($"Correo Invalido: {address}");
                    }
                }
            }
            // When no address is valid the result is an empty string, which the caller treats as
            // having no recipients.
            return recipientValid;
        }

        /// <summary>
        /// Construye un mensaje de error descriptivo a partir de campos faltantes o vacíos del proceso anterior.
        /// </summary>
        /// <param name="credenciales">Preferencias de envio del email.</param>
        /// <param name="emails">Destinatarios del correo electronico.</param>
        /// <param name="tipoDocumento">Propiedad valor del tipo de documento a enviar.</param>
        /// <param name="plantillaHTML">Plantilla para generar el HTML del mensaje del correo.</param>
        private string GenerarMensajeError(string credenciales, string emails, string tipoDocumento, string plantillaHTML)
        {
            string errorMeesage = string.Empty;
            // These checks mirror the send condition, so every reason the send was skipped appears
            // in the message.
            if (!credenciales.Replace(".", "").IsValidString())
            {
                errorMeesage += " Credenciales Configuradas Vacias.";
            }
            if (string.IsNullOrEmpty(emails))
            {
                errorMeesage += " Direccion Email No Encontrada.";
            }
            if (string.IsNullOrEmpty(tipoDocumento))
            {
                errorMeesage += " Tipo de documento vacio.";
            }
            if (string.IsNullOrEmpty(plantillaHTML))
            {
                errorMeesage += " Plantilla vacia.";
            }
            return errorMeesage;
        }

        /// <summary>
        /// Genera el encabezado o asunto del correo usando los datos del documento y su tipo.
        /// </summary>
        /// <param name="nominaElectronicaDetalle">Objeto de nomima electronica detalle con la información del correo.</param>
        /// <param name="tipoDocumento">Valor de BD del tipo de documento</param>
        private string GenerarAsuntoCorreo(NominaElectronicaDetalle nominaElectronicaDetalle, string tipoDocumento)
        {
            try
            {
                StringBuilder asuntoMensaje = new StringBuilder();
                // The subject is semicolon-separated: company id, company name, document number
                // and type. For example: "900123;Empresa;NE45;102".
                asuntoMensaje.AppendFormat("{0};{1};{2};{3}", nominaElectronicaDetalle.empresaIdentificador, nominaElectronicaDetalle.empresaNombre, nominaElectronicaDetalle.documentoNumero, tipoDocumento);
                return asuntoMensaje.ToString();
            }
            catch (Exception)
            {
                throw;
            }
        }
    }
}
