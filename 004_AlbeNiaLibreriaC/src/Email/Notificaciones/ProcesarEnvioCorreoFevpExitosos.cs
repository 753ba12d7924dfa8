/*
 * Sends e-mail notifications for the documents that a configured query returns. For each row it
 * finds the document's XML and PDF, zips them with any annex, picks the recipients and the sender,
 * sends through an API or SMTP, and writes a status back with an update statement. The constructor
 * must run first: it picks the process database, loads the per-configuration settings into a
 * dictionary keyed by configuration name, splits the update connection from the update statement
 * and reads two NIT lists from .ini files. InicioEnvioCorreosExitosos then uses that shared state
 * for every row, while the private helpers resolve reception addresses, filter addresses, build
 * the subject and apply per-NIT overrides. Failures while loading configuration are reported and
 * rethrown; a failure on one row is reported and logged, and the loop goes on with the next row.
 */
using AlbeNia.BaseDatos;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace AlbeNia.LibreriaC.Email.Notificaciones
{
    /// <summary>
    /// Every field is assigned only in the constructor, and per-row data lives in locals of
    /// InicioEnvioCorreosExitosos. The exception is GenerarInformacionIntegradorNRF, which writes
    /// into arrays held by listaConfiguracionEmpresas.
    /// </summary>
    public class ProcesarEnvioCorreoFevpExitosos
    {
        /// <summary>
        /// Query that InicioEnvioCorreosExitosos runs to get the rows to notify; it reads the
        /// columns documentoParametrosEnvio, documentoConfiguracionProcesamiento,
        /// documentoArchivoNombreXML, empresaIdentificador, documentoTipo, clienteCorreo and
        /// documentoNumero by name. Whether it is blank also gates both reception-address lookups.
        /// </summary>
        private readonly string consultaSQLDocumentos;

        /// <summary>
        /// Format string whose {0} receives a quote-escaped NIT; the result must have a
        /// direccionCorreo column.
        /// </summary>
        private readonly string consultaSQLCorreoRecepcion;

        /// <summary>
        /// Format string with three placeholders: {0} takes a quoted status text, {1} the escaped
        /// empresaIdentificador and {2} the escaped documentoNumero. It stays null when
        /// configuration entry 303 has no '|&amp;' separator.
        /// </summary>
        private readonly string sentenciaSQLUpdate;

        /// <summary>
        /// Connection used for the status update, taken from the text before the first '|&amp;' in
        /// configuration entry 303.
        /// </summary>
        private readonly string cadenaConexionUpdate;

        /// <summary>
        /// Configuration arrays keyed by the name in column 0 of the configuration query; a row's
        /// documentoConfiguracionProcesamiento selects one. ProcesarConfiguraciones sets the index
        /// layout.
        /// </summary>
        private readonly Dictionary<string, string[]> listaConfiguracionEmpresas;

        /// <summary>
        /// NITs, one per line as read, for which the issuer's own reception address is looked up
        /// and replaces the configured sender.
        /// </summary>
        private readonly List<string> listaNitsCorreoRecepcionObligado;

        /// <summary>
        /// NITs for which the customer reception address is not looked up; matching is exact
        /// against whole lines.
        /// </summary>
        private readonly List<string> listaNitsCorreoRecepcionCliente;

        public ProcesarEnvioCorreoFevpExitosos(string configuracionSQLiteProcesos)
        {
            ConsultarProcesoNRA consultarProcesoNRA = new ConsultarProcesoNRA();
            try
            {
                // The file holds a path to the process SQLite database, not a connection string. A
                // blank path, or one that does not exist, falls back to the default process
                // connection.
                string text = LeerArchivos.LeerArchivoAString(configuracionSQLiteProcesos).Trim();
                string conexionRutaGeneral = ((EsInvalido(text) || !File.Exists(text)) ? RutaPrincipal.ConexionProcesosSQlite : string.Format(RutaPrincipal.CadenaConexionSQlite, text));
                consultarProcesoNRA.ConsultarProceso("ENVIO CORREO FEVP EXITOSOS", conexionRutaGeneral);
                consultaSQLDocumentos = RutaPrincipal.DatosConfiguracion[298].ToString();
                consultaSQLCorreoRecepcion = RutaPrincipal.DatosConfiguracion[299].ToString();
                listaConfiguracionEmpresas = ProcesarConfiguraciones(conexionRutaGeneral);
                // Entry 303 holds 'connection|&statement'. With no separator only the connection
                // is set, and sentenciaSQLUpdate stays null.
                string[] source = RutaPrincipal.DatosConfiguracion[303].ToString().Split(new string[1] { "|&" }, StringSplitOptions.None);
                if (source.Length > 1)
                {
                    sentenciaSQLUpdate = source[1];
                }
                cadenaConexionUpdate = source[0];
                // Missing .ini files give empty lists: then no NIT triggers an issuer lookup, and
                // every NIT allows a customer lookup.
                listaNitsCorreoRecepcionObligado = TraerListaConfiguracionCorreoRecepcion("NoEnviarANombreCorreoRecepcion");
                listaNitsCorreoRecepcionCliente = TraerListaConfiguracionCorreoRecepcion("NoEnviarCorreoRecepcion");
            }
            catch (Exception ex)
            {
                // Any failure here is reported as an error event and rethrown, so no instance is
                // built with partial configuration.
                new ProcesarEventos().ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
                throw;
            }
        }

        /// <summary>
        /// Handles each row of the documents query in turn. A row is skipped without trace unless
        /// its configuration exists, configuration field 23 (the PDF folder) is set, the send
        /// parameters have more than three space-separated parts and a zip could be built. A row
        /// that passes is either sent and marked processed, or marked with the reasons it could not
        /// be sent.
        /// </summary>
        public void InicioEnvioCorreosExitosos()
        {
            EjecutarSelectSql ejecutarSelectSql = new EjecutarSelectSql();
            DataSet dataSet = ejecutarSelectSql.SeleccionarSelect(consultaSQLDocumentos);
            foreach (DataRow row in dataSet.Tables["EjecucionSelect"].Rows)
            {
                FileInfo fileInfo = null;
                // Per-row log lines, appended to the configuration's log file only after a send or
                // on an exception.
                List<string> list = new List<string>
                {
                    "___________________________________________________________",
                    $"Mensaje Correo:{DateTime.Now:yyyy-MM-dd HH:mm:ss:ffffzzz}"
                };
                try
                {
                    // Split on single spaces, so a path with spaces inside quotes would also be
                    // cut apart. Index 2, with quotes stripped, is the document XML path.
                    string[] value = row["documentoParametrosEnvio"].ToString().Split(' ');
                    string key = row["documentoConfiguracionProcesamiento"].ToString();
                    string[] value2;
                    // The Length > 3 test is what guarantees that value[2] exists.
                    if (listaConfiguracionEmpresas.TryGetValue(key, out value2) && !EsInvalido(value2[23]) && value != null && value?.Length > 3)
                    {
                        FileInfo fileInfo2 = new FileInfo(value[2].Replace("\"", ""));
                        // Each Replace acts on every occurrence anywhere in the name, not just a
                        // prefix. For example 'fv0800123' becomes 'ad0800123', and the PDF is then
                        // looked for as 'ad0800123.pdf' in configuration folder 23.
                        string text = row?["documentoArchivoNombreXML"]?.ToString().Replace("fv", "ad").Replace("nc", "ad").Replace("nd", "ad")
                            .Replace("ar", "ad")
                            .Replace("ds", "ad")
                            .Replace("nas", "ad");
                        FileInfo fileInfo3 = new FileInfo(Path.Combine(value2[23], string.Concat(text, ".pdf")));
                        string path = Path.ChangeExtension(fileInfo3.FullName, "xml");
                        // Zip name is 'z' plus the PDF name taken from index 2 by SafeSubstring.
                        // text2 keeps '.pdf' until it is swapped for '.zip' where the archive is
                        // created.
                        string fileName = "z" + fileInfo3.Name.SafeSubstring(2, fileInfo3.Name.Length);
                        string text2 = Path.Combine(fileInfo3.DirectoryName, fileName);
                        // The XML beside the PDF is preferred; otherwise the XML is taken from the
                        // folder of the document path, under the PDF's name.
                        if (!File.Exists(path))
                        {
                            path = Path.Combine(fileInfo2.DirectoryName, fileInfo3.Name.Replace(".pdf", ".xml"));
                        }
                        string text3 = string.Empty;
                        if (fileInfo3.Exists)
                        {
                            // Annex path, looked for only when the PDF exists. It stays empty
                            // otherwise and is still passed to the zip call.
                            text3 = ProcesarArchivos.BuscarArchivoAnexos(fileInfo3.FullName)!;
                        }
                        string text4 = string.Empty;
                        // The zip is built only when an XML was found. Without it text4 stays
                        // empty and the row is left untouched, with no status update and no log
                        // write.
                        if (File.Exists(path))
                        {
                            ComprimirArchivos.ComprimirArchivoZip(text2.Replace(".pdf", ".zip"), new string[3] { path, fileInfo3.FullName, text3 });
                            FileInfo archivoZip = new FileInfo(text2.Replace(".pdf", ".zip"));
                            // Null unless the zip now exists on disk.
                            text4 = GeenrarAdjuntos(archivoZip)!;
                        }
                        // One log file per configuration in folder 22, named after the
                        // configuration key; it is created on the first send.
                        string pathLockFile = Path.Combine(value2[22], "_" + row["documentoConfiguracionProcesamiento"].ToString() + "_LogCorreo.txt");
                        fileInfo = new FileInfo(pathLockFile);
                        // The template field must read 'Ruta-<path>' and that path must exist. Any
                        // other value leaves the template null, which blocks the send and is
                        // reported as 'Plantilla vacia'.
                        string direccionArchivoPlantillaHtml = ((!value2[12].StartsWith("Ruta-") || !File.Exists(value2[12].Replace("Ruta-", ""))) ? null : LeerArchivos.LeerArchivoAString(value2[12].Replace("Ruta-", "") ?? "", Encoding.UTF8));
                        var empresaObligadaFacturar = row["empresaIdentificador"].ToString();
                        string tipoDocumento = row["documentoTipo"].ToString();
                        // Configuration field 2 holds the credential value; a value made only of
                        // dots counts as missing.
                        string text5 = value2[2];
                        // Deserialized from the document path, not from the XML found beside the
                        // PDF, passing the document type; null when that file does not exist.
                        var adjuntoZipFullName = fileInfo2.Exists ? LeerArchivos.DeserializarXmlDesdeArchivo(tipoDocumento, fileInfo2.FullName) : null;
                        // For types '05' and '95' the parties swap roles. The customer's NIT
                        // stands in for the issuer, and the supplier's NIT is the one whose
                        // reception address is looked up. For other types the row's issuer is kept
                        // and the customer's NIT is looked up.
                        bool esNotaAjuste = tipoDocumento != null && (tipoDocumento == "05" || tipoDocumento == "95");

                        string empresaDiferenteObligado;
                        if (esNotaAjuste)
                        {
                            empresaObligadaFacturar = ExtraerNitDePartyType(adjuntoZipFullName?.AccountingCustomerParty?.Party);
                            empresaDiferenteObligado = ExtraerNitDePartyType(adjuntoZipFullName?.AccountingSupplierParty?.Party);
                        }
                        else
                        {
                            empresaDiferenteObligado = ExtraerNitDePartyType(adjuntoZipFullName?.AccountingCustomerParty?.Party);
                        }
                        // Empty when the issuer NIT is listed in listaNitsCorreoRecepcionCliente
                        // or no address is found.
                        var correoRecepcion = GetCorreoRecepcionCliente(empresaObligadaFacturar, empresaDiferenteObligado);
                        var clienteCorreo = row["clienteCorreo"].ToString();
                        // Configuration field 18, when set, replaces both the client addresses and
                        // the reception address.
                        var recipientes = GenerarRecipientesEmail(value2[18], clienteCorreo, correoRecepcion);
                        // Invalid addresses are dropped here and noted in the row log.
                        var emails = ValidarDireccionesEmail(recipientes, ref list);
                        if (!EsInvalido(text4))
                        {
                            // All five conditions are needed; GenerarMensajeError repeats the same
                            // checks to say which ones failed.
                            if (!EsInvalido(text5.Replace(".", "")) && !string.IsNullOrEmpty(emails) && !EsInvalido(tipoDocumento) && !EsInvalido(direccionArchivoPlantillaHtml) && adjuntoZipFullName != null)
                            {
                                string remitenteEmail = value2[1];
                                var correoRecepcionObligado = GetCorreoRecepcionObligado(empresaObligadaFacturar);
                                // A non-blank reception address of a listed issuer overrides
                                // configuration field 1 as the sender.
                                remitenteEmail = (EsInvalido(correoRecepcionObligado) ? remitenteEmail : correoRecepcionObligado);
                                // BCC comes from field 19, with ';' also accepted as a separator.
                                string copiaOculta = ValidarDireccionesEmail((value2[19]).Replace(';', ',').Trim(), ref list);
                                string asuntoCorreo = GenerarAsuntoCorreo(adjuntoZipFullName, tipoDocumento);
                                string clientEmail = value2[6];
                                string clientSecret = value2[7];
                                var nitObligado = adjuntoZipFullName?.AccountingSupplierParty?.Party?.PartyTaxScheme?[0]?.CompanyID?.Value ?? "";
                                // May change field 20 and the sender for NITs listed in field 26.
                                // The change is written into the array held in
                                // listaConfiguracionEmpresas, so it stays for later rows with the
                                // same configuration key. It must run before field 20 is read for
                                // the body and the images.
                                GenerarInformacionIntegradorNRF(ref value2, nitObligado, ref remitenteEmail);
                                string empresaDescripcion = value2[20];
                                string cuerpoMensaje = ConstruirCuerpoMensaje.GenerarCuerpoMensaje(direccionArchivoPlantillaHtml, adjuntoZipFullName, empresaDescripcion, tipoDocumento, value2[15], fileInfo2.FullName);
                                string providerSmtp = value2[3];
                                var rutasImagenes = FuncioanesCorreoComplementarias.ObtenerRutasImagenes(value2[15], value2[20], tipoDocumento);
                                // The log file and its folder are created before sending when they
                                // do not exist yet.
                                if (!fileInfo.Exists)
                                {
                                    Directory.CreateDirectory(fileInfo.DirectoryName);
                                    fileInfo.Create().Dispose();
                                }
                                list.Add("De:" + remitenteEmail);
                                list.Add("A:" + emails);
                                list.Add("CC:" + copiaOculta);
                                list.Add("Adjuntos:" + text4);
                                list.Add($"Inicia Envío:{DateTime.Now:yyyy-MM-dd HH:mm:ss:ffffzzz}");
                                EnviarCorreos enviarCorreos = new EnviarCorreos(remitenteEmail, emails, copiaOculta, text4, asuntoCorreo, cuerpoMensaje, rutasImagenes, clientSecret, clientEmail, text5, providerSmtp);
                                EscribirArchivosLogs.EscribirError("Preparando para enviar " + text4, "LogEnvioCorreo");
                                // Field 0 chooses the transport. Containing 'api' in any case
                                // sends through the API with tracking arguments. Anything else
                                // goes by SMTP; ProcesarConfiguraciones only keeps such
                                // configurations when field 0 contains 'smtp'.
                                if (value2[0].Contains("api", StringComparison.OrdinalIgnoreCase))
                                {
                                    // Tracking values are the document number, the issuer NIT from
                                    // the tax scheme or the legal entity, and the customer name
                                    // from the legal entity, the tax scheme or the contact. They
                                    // also carry the recipient list with the BCC appended, and the
                                    // subject.
                                    enviarCorreos.UniqueArguments = new Dictionary<string, string>
                                    {
                                        {
                                            "numeroDocumento",
                                            adjuntoZipFullName?.ID?.Value ?? ""
                                        },
                                        {
                                            "empresaIdentificador",
                                            adjuntoZipFullName.AccountingSupplierParty.Party.PartyTaxScheme?[0].CompanyID?.Value ?? (adjuntoZipFullName.AccountingSupplierParty.Party.PartyLegalEntity?[0].CompanyID?.Value ?? "")
                                        },
                                        {
                                            "nombreCliente",
                                            adjuntoZipFullName?.AccountingCustomerParty?.Party?.PartyLegalEntity?[0]?.RegistrationName?.Value ?? (adjuntoZipFullName?.AccountingCustomerParty?.Party?.PartyTaxScheme?[0]?.RegistrationName?.Value ?? (adjuntoZipFullName?.AccountingCustomerParty?.Party?.Contact?.Name?.Value ?? ""))
                                        },
                                        {
                                            "listaCorreos",
                                            emails + (EsInvalido(copiaOculta) ? "" : ("," + copiaOculta))
                                        },
                                        { "asuntoMensaje", asuntoCorreo }
                                    };
                                    enviarCorreos.EnviarCorreoAPI();
                                }
                                else
                                {
                                    enviarCorreos.EnviarCorreoSMTP();
                                }
                                list.Add($"Fin Envío:{DateTime.Now:yyyy-MM-dd HH:mm:sszzz}");
                                list.Add("___________________________________________________________");
                                EjecutarInsertSql obj = new EjecutarInsertSql();
                                // The status text is quoted and timestamped in invariant culture.
                                // The identifiers are quote-escaped before being formatted into
                                // the update.
                                string sentenciaClausulaWhere = string.Format(sentenciaSQLUpdate, "'Procesado Adaptador: " + DateTime.Now.ToString("yyyy-MM-dd HH:mm:sszzz", CultureInfo.InvariantCulture) + ";'", EscaparValorSql(row["empresaIdentificador"].ToString()), EscaparValorSql(row["documentoNumero"].ToString()));
                                obj.SeleccionarInsert(sentenciaClausulaWhere, cadenaConexionUpdate);
                                // The row log is written only after the update has run.
                                EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacionA(fileInfo.FullName, list);
                            }
                            else
                            {
                                // The status records the failed checks; for example, with both the
                                // template and the XML missing it reads ' Plantilla vacia. No se
                                // encontro o pudo leer XML.'. No mail is sent and no row log is
                                // written.
                                string textoMensaje = GenerarMensajeError(text5, emails, tipoDocumento, direccionArchivoPlantillaHtml, adjuntoZipFullName);
                                EjecutarInsertSql obj2 = new EjecutarInsertSql();
                                string sentenciaClausulaWhere2 = string.Format(sentenciaSQLUpdate, "'Procesado Adaptador: " + textoMensaje + " " + DateTime.Now.ToString("yyyy-MM-dd HH:mm:sszzz", CultureInfo.InvariantCulture) + ";'", EscaparValorSql(row["empresaIdentificador"].ToString()), EscaparValorSql(row["documentoNumero"].ToString()));
                                obj2.SeleccionarInsert(sentenciaClausulaWhere2, cadenaConexionUpdate);
                            }
                        }
                    }
                }
                catch (Exception ex)
                {
                    // An exception on one row is reported and logged, then the loop continues with
                    // the next row.
                    new ProcesarEventos().ProcesarEventos(RutaPrincipal.EventoCorreo, "", "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
                    list.Add($"{ex.Message}-{DateTime.Now:yyyy-MM-dd HH:MM:SSdhh:mm}");
                    list.Add(ex.StackTrace ?? "");
                    list.Add("___________________________________________________________");
                    EscribirArchivosLogs.EscribirError($"Excepcion=  {ex.Message} | {ex.StackTrace}", "ErrorLogEnvioCorreo");
                    // fileInfo is still null when the failure happens before the log path is set,
                    // so the path passed here may be null.
                    EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacionA(fileInfo?.FullName, list);
                }
            }
        }

        /// <summary>
        /// Builds the status reason by appending one sentence per failed check, each with a leading
        /// space, in a fixed order: credentials, addresses, type, template, XML.
        /// </summary>
        private string GenerarMensajeError(string credenciales, string emails, string tipoDocumento, string plantillaHTML, AlbeNia.UBL2.Interfaz.IElectronicDocument documentoDeserializado)
        {
            string text = string.Empty;
            if (EsInvalido(credenciales.Replace(".", "")))
            {
                text += " Credenciales Configuradas Vacias.";
            }
            if (string.IsNullOrEmpty(emails))
            {
                text += " Direccion Email No Encontrada.";
            }
            if (string.IsNullOrEmpty(tipoDocumento))
            {
                text += " Tipo de documento vacio.";
            }
            if (string.IsNullOrEmpty(plantillaHTML))
            {
                text += " Plantilla vacia.";
            }
            if (documentoDeserializado == null)
            {
                text += " No se encontro o pudo leer XML.";
            }
            return text;
        }

        /// <summary>
        /// Returns the issuer's own reception address only when the issuer NIT appears in
        /// listaNitsCorreoRecepcionObligado. Otherwise, or on any failure, it returns an empty
        /// string. Failures are logged, not thrown, so a lookup error does not stop the send.
        /// </summary>
        private string GetCorreoRecepcionObligado(string nitObligado)
        {
            var correoRecepcion = string.Empty;
            try
            {
                if (!EsInvalido(consultaSQLDocumentos) && TraerCorreoRecepcionObligado(nitObligado))
                {
                    var consultaSQL = string.Format(consultaSQLCorreoRecepcion, EscaparValorSql(nitObligado));
                    EjecutarSelectSql ejecutarSelectSql = new EjecutarSelectSql();
                    DataSet dataSet = ejecutarSelectSql.SeleccionarSelect(consultaSQL);
                    foreach (DataRow row in dataSet.Tables["EjecucionSelect"].Rows)
                    {
                        // When several rows come back the last row's address wins, and a blank one
                        // ends up as empty.
                        correoRecepcion = row["direccionCorreo"].ToString().Trim();
                    }
                }
            }
            catch (Exception ex)
            {
                EscribirArchivosLogs.EscribirError($"Excepcion=  {ex.Message} | {ex.StackTrace}", "ErrorLogEnvioCorreoRecepcion");
            }
            return (EsInvalido(correoRecepcion) ? string.Empty : correoRecepcion);
        }

        /// <summary>
        /// Uses the inverse list test: the address is fetched unless the issuer NIT is listed in
        /// listaNitsCorreoRecepcionCliente. The query is made for the other party's NIT, not the
        /// issuer's.
        /// </summary>
        private string GetCorreoRecepcionCliente(string nitObligado, string nitCorreoRecepcion)

        {
            var correoRecepcion = string.Empty;
            try
            {
                if (!EsInvalido(consultaSQLDocumentos) && TraerCorreoRecepcionCliente(nitObligado))
                {
                    var consultaSQL = string.Format(consultaSQLCorreoRecepcion, EscaparValorSql(nitCorreoRecepcion));
                    EjecutarSelectSql ejecutarSelectSql = new EjecutarSelectSql();
                    DataSet dataSet = ejecutarSelectSql.SeleccionarSelect(consultaSQL);
                    foreach (DataRow row in dataSet.Tables["EjecucionSelect"].Rows)
                    {
                        correoRecepcion = row["direccionCorreo"].ToString().Trim();
                    }
                }
            }
            catch (Exception ex)
            {
                EscribirArchivosLogs.EscribirError($"Excepcion=  {ex.Message} | {ex.StackTrace}", "ErrorLogEnvioCorreoRecepcion");
            }
            return (EsInvalido(correoRecepcion) ? string.Empty : correoRecepcion);
        }

        /// <summary>
        /// True when the NIT is listed. The comparison is exact and case-sensitive, so a line with
        /// trailing spaces does not match.
        /// </summary>
        private bool TraerCorreoRecepcionObligado(string nit)
        {
            var resultado = listaNitsCorreoRecepcionObligado.Find(linea => linea.Equals(nit));
            return (resultado != null);
        }

        /// <summary>
        /// True when the NIT is not listed, meaning the lookup is allowed.
        /// </summary>
        private bool TraerCorreoRecepcionCliente(string nit)
        {
            var resultado = listaNitsCorreoRecepcionCliente.Find(linea => linea.Equals(nit));
            return (resultado == null);
        }

        /// <summary>
        /// Prefers the tax-scheme CompanyID, then the first PartyIdentification ID, else empty; a
        /// null party gives empty.
        /// </summary>
        private string ExtraerNitDePartyType(AlbeNia.Ubl2.Cac.PartyType CustomerParty)
        {
            var nitCustomerParty = CustomerParty?.PartyTaxScheme?[0]?.CompanyID?.Value;
            nitCustomerParty ??= CustomerParty?.PartyIdentification?[0]?.ID?.Value ?? string.Empty;
            return nitCustomerParty;
        }

        /// <summary>
        /// Reads &lt;name&gt;.ini from the configuration folder, one untrimmed entry per line; a
        /// missing file gives an empty list.
        /// </summary>
        private List<string> TraerListaConfiguracionCorreoRecepcion(string nombreIni)
        {
            string ultimoArchivo = Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, nombreIni + ".ini");
            if (!File.Exists(ultimoArchivo))
            {
                return new List<string>(0);
            }
            return File.ReadAllLines(ultimoArchivo).ToList();
        }

        private string GenerarRecipientesEmail(string correoConfiguracion, string clienteCorreo, string correoRecepcion)
        {
            string recipientes;
            if (EsInvalido(correoConfiguracion))
            {
                recipientes = clienteCorreo.Replace(';', ',').Trim();
                if (!recipientes.Contains(correoRecepcion))
                {
                    recipientes += (recipientes.EndsWith(",") ? correoRecepcion.Trim() : "," + correoRecepcion.Trim());
                }
            }
            else
            {
                recipientes = correoConfiguracion.Trim();
            }
            return recipientes;
        }

        private string ValidarDireccionesEmail(string direccionesEmail, ref List<string> logCorreo)
        {
            var direccionesEmailValidas = string.Empty;
            if (!EsInvalido(direccionesEmail))
            {
                var correoElectronicos = direccionesEmail.Split(new string[] { "," }, StringSplitOptions.RemoveEmptyEntries);
                foreach (var item in correoElectronicos)
                {
                    if (item.Trim().IsValidEmail())
                        direccionesEmailValidas = string.IsNullOrEmpty(direccionesEmailValidas) ? direccionesEmailValidas = direccionesEmailValidas + item.Trim() : direccionesEmailValidas + $",{item.Trim()}";
                    else
                        logCorreo.Add(@"Correo Invalido: " + item);
                }
            }

            return direccionesEmailValidas;
        }

        /// <summary>
        /// The subject is a ';'-separated list: issuer NIT, first party name, document ID, type,
        /// and tax registration name (falling back to the party name). When IsValidString accepts
        /// the supplier's CustomerAssignedAccountID, it is added as a sixth value. Missing values
        /// become empty, e.g. '900;Empresa;FV1;01;Empresa SAS'.
        /// </summary>
        private string GenerarAsuntoCorreo(AlbeNia.UBL2.Interfaz.IElectronicDocument documentoDeserializado, string tipoDocumento)
        {
            var nitEmisor = documentoDeserializado?.AccountingSupplierParty?.Party?.PartyTaxScheme?[0]?.CompanyID?.Value ?? "";
            var nombreRazonSocial = documentoDeserializado?.AccountingSupplierParty?.Party?.PartyName?[0]?.Name.Value ?? "";
            var ID = (string)(documentoDeserializado?.ID ?? (AlbeNia.Ubl2.Udt.IdentifierType)"");
            var registrationNameTax = documentoDeserializado?.AccountingSupplierParty?.Party?.PartyTaxScheme?[0]?.RegistrationName?.Value ?? nombreRazonSocial ?? "";
            string? customerAssignedAccountID = documentoDeserializado?.AccountingSupplierParty?.CustomerAssignedAccountID?.Value;

            string valoresParametrizacionAsuntoCorreo = string.Empty;
            StringBuilder sb = new StringBuilder();

            if (customerAssignedAccountID.IsValidString())
            {
                valoresParametrizacionAsuntoCorreo ="{0};{1};{2};{3};{4};{5}";
                sb.AppendFormat(valoresParametrizacionAsuntoCorreo, nitEmisor, nombreRazonSocial, ID, tipoDocumento, registrationNameTax, customerAssignedAccountID);
            }
            else
            {
                valoresParametrizacionAsuntoCorreo = "{0};{1};{2};{3};{4}";
                sb.AppendFormat(valoresParametrizacionAsuntoCorreo, nitEmisor, nombreRazonSocial, ID, tipoDocumento, registrationNameTax);
            }

            return sb.ToString();
        }

        /// <summary>
        /// Returns the zip's full path when the file exists, else null; the caller treats null as
        /// no attachment and skips the row.
        /// </summary>
        private string GeenrarAdjuntos(FileInfo archivoZip)
        {
            try
            {
                if (archivoZip.Exists == true)
                {
                    return (archivoZip.FullName ?? "");
                }
            }
            catch (Exception ex)
            {
                new ProcesarEventos().ProcesarEventos(RutaPrincipal.EventoCorreo, "", "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
                throw;
            }
            return null;
        }

        /// <summary>
        /// Loads one array per configuration name from the query in entry 297, with the connection
        /// string prepended. Column 1 is split on '|' into the base fields and columns 2 to 8 are
        /// appended. For names starting with 'NRF Validacion Previa', the name itself and column 9
        /// are added too, with column 9 empty when the row has fewer than 10 columns. The indices
        /// used elsewhere (18 to 26) line up only when column 1 splits into exactly 18 fields:
        /// columns 2 to 8 then land at 18 to 24 and the NRF extras at 25 and 26.
        /// </summary>
        private Dictionary<string, string[]> ProcesarConfiguraciones(string cadenaConexion)
        {
            EjecutarSelectSql ejecutarSelectSql = new EjecutarSelectSql();
            var listaConfiguracionEmpresas = new Dictionary<string, string[]>();
            try
            {
                string text = RutaPrincipal.DatosConfiguracion[297].ToString();
                text = cadenaConexion + text;
                DataSet dataSet = ejecutarSelectSql.SeleccionarSelect(text);
                foreach (DataRow row in dataSet.Tables["EjecucionSelect"]?.Rows)
                {
                    string[] array = row[1].ToString().Split('|');
                    // Field 0 names the transport; rows whose field 0 contains neither 'smtp' nor
                    // 'api' are dropped.
                    bool cumpleValoresParaEnvioCorreo = array[0].Contains("smtp", StringComparison.OrdinalIgnoreCase) || array[0].Contains("api", StringComparison.OrdinalIgnoreCase);
                    bool cumpleParametrosSMTPAPI = array[0].Contains("smtp", StringComparison.OrdinalIgnoreCase) ? ValidarParametrosConfiguracion(array, true) : ValidarParametrosConfiguracion(array, false);
                    // Only the first row for a name is kept; later duplicates are ignored.
                    if (cumpleValoresParaEnvioCorreo && cumpleParametrosSMTPAPI && !listaConfiguracionEmpresas.ContainsKey(row[0].ToString()))
                    {
                        var listaValores = array.ToList();
                        listaValores.Add(row[2].ToString());
                        listaValores.Add(row[3].ToString());
                        listaValores.Add(row[4].ToString());
                        listaValores.Add(row[5].ToString());
                        listaValores.Add(row[6].ToString());
                        listaValores.Add(row[7].ToString());
                        listaValores.Add(row[8].ToString());
                        if (row[0].ToString().StartsWith("NRF Validacion Previa", StringComparison.OrdinalIgnoreCase))
                        {
                            string nitObligadoActualizaciones = row.ItemArray.Length >= 10 ? row[9].ToString() : string.Empty;
                            listaValores.Add(row[0].ToString());
                            listaValores.Add(nitObligadoActualizaciones);
                        }
                        listaConfiguracionEmpresas.Add(row[0].ToString(), listaValores.ToArray());
                    }
                }
            }
            catch (Exception ex)
            {
                new ProcesarEventos().ProcesarEventos(RutaPrincipal.EventoCorreo, "", "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
                throw;
            }
            return listaConfiguracionEmpresas;
        }

        /// <summary>
        /// Requires at least 7 fields, with fields 1 to 3 non-blank; SMTP also requires fields 6
        /// and 7, which are used as the client e-mail and secret. Dots are removed before each
        /// test, so a value of '.' counts as blank.
        /// </summary>
        private bool ValidarParametrosConfiguracion(string[] configuracion, bool protocoloSMTP)
        {
            bool cumpleParametrosEnvio = false;
            if (configuracion != null && configuracion.Length >= 7 && !EsInvalido(configuracion[1].Replace(".", "")) && !EsInvalido(configuracion[2].Replace(".", "")) && !EsInvalido(configuracion[3].Replace(".", "")))
            {
                cumpleParametrosEnvio = true;
            }
            if (cumpleParametrosEnvio == true && protocoloSMTP == true && (EsInvalido(configuracion[6].Replace(".", "")) || EsInvalido(configuracion[7].Replace(".", ""))))
            {
                cumpleParametrosEnvio = false;
            }

            return cumpleParametrosEnvio;
        }

        /// <summary>
        /// Acts only when field 26 exists and contains the NIT, and field 25 starts with 'NRF
        /// Validacion Previa'. Field 26 holds lines of '|'-separated values. The first line
        /// containing the NIT replaces a fixed URL inside field 20 with its third value and, if it
        /// has a fourth, sets the sender to it. Matching is by substring, so NIT '9001' also
        /// matches a line holding '90012345'.
        /// </summary>
        private void GenerarInformacionIntegradorNRF(ref string[] configuracionCorreo, string nitObligado, ref string remitenteEmail)
        {
            try
            {
                var condicionModificarPlantilla = configuracionCorreo.ElementAtOrDefault(26) != null && configuracionCorreo[26].Contains(nitObligado);
                if (configuracionCorreo?.Length < 27 || condicionModificarPlantilla == false || EsInvalido(nitObligado))
                {
                    return;
                }
                if (configuracionCorreo[25].StartsWith("NRF Validacion Previa", StringComparison.OrdinalIgnoreCase))
                {
                    var listaNitsActualizacion = configuracionCorreo[26].Split(new string[] { Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries);
                    if (listaNitsActualizacion.Length != 0)
                    {
                        foreach (var linea in listaNitsActualizacion)
                        {
                            if (linea.Contains(nitObligado))
                            {
                                var configSplit = linea.Split(new char[] { '|' });
                                configuracionCorreo[20] = configuracionCorreo[20].Replace("https://www.albenia7.net/empresaprueba/", configSplit[2]);
                                if (configSplit.Length > 3)
                                {
                                    remitenteEmail = configSplit[3];
                                }
                                break;
                            }
                        }
                    }
                }
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Doubles single quotes so a value fits inside a quoted SQL literal: a'b becomes a''b, and
        /// null stays null.
        /// </summary>
        private static string EscaparValorSql(string valor)
        {
            return valor?.Replace("'", "''");
        }

        /// <summary>
        /// Null, empty and whitespace-only text all count as invalid.
        /// </summary>
        private static bool EsInvalido(string texto)
        {
            return string.IsNullOrWhiteSpace(texto);
        }
    }
}
