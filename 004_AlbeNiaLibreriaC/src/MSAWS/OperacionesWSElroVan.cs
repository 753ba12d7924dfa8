/*
 * Pulls documents from the ElroVan service for each configured company and tracks them in two
 * stores. One store is the service itself, through SetDocumento; the other is the
 * documentos_electronicos tables, reached through connection strings held in ActualizarBDCliente
 * and ActualizarBDDetallesRechazos. ObtenerDocumentos archives each document with a nonzero
 * Cabecera.Numero and writes its Cabecera.IdDocumento to an id file named from Cabecera.Tipo and
 * Numero. It then marks the document state 1 in both stores. The poll that follows per company
 * matches each id file against FacturaElectronicaDetalle by that name. For a final DIAN result it
 * pushes state 2 or 4 to both stores, records rejection notes and deletes the file.
 */
using AlbeNia.BaseDatos;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.MSAWS.Modelos;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using static AlbeNia.BaseDatos.EjecutarSelectSql;
using AlbeNia.WebServices.ElroVan;


namespace AlbeNia.LibreriaC.MSAWS
{
    /// <summary>
    /// Same flow as the DMS variant, but with its own "ElroVan" id folder. It also writes states
    /// into the customer's database.
    /// </summary>
    public class OperacionesWSElroVan
    {
        /// <summary>
        /// One ConfiguracionDMS per configuration file line; its Ambiente also picks the database
        /// used by the lookup and update methods.
        /// </summary>
        private readonly List<ConfiguracionDMS> listaConfiguracion;

        public OperacionesWSElroVan(string rutaArchivoConfiguracion)
        {
            if (string.IsNullOrWhiteSpace(rutaArchivoConfiguracion))
            {
                throw new ArgumentException($"Variable {nameof(rutaArchivoConfiguracion)} es nula o vacia");
            }

            if (!File.Exists(rutaArchivoConfiguracion))
            {
                throw new ArgumentException($"Archivo en {nameof(rutaArchivoConfiguracion)} no existe o no contiene un valor valido");
            }

            // An empty configuration file gives an empty list, and IniciarProcesamiento then does
            // nothing.
            List<string> configuraciones = LeerArchivos.LeerArchivoALista(rutaArchivoConfiguracion);
            if (configuraciones is null)
            {
                throw new ArgumentNullException($"{nameof(configuraciones)} es nula. Posible error al leer el archivo");
            }

            listaConfiguracion = new List<ConfiguracionDMS>(configuraciones.Count);

            try
            {
                // If any line makes ConfiguracionDMS throw, construction fails as a whole.
                foreach (string configuracion in configuraciones)
                {
                    listaConfiguracion.Add(new ConfiguracionDMS(configuracion));
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        public void IniciarProcesamiento()
        {
            // For each company the download precedes polling, so id files written in this pass are
            // checked at once. An exception from either step stops the loop for the remaining
            // companies.
            foreach (ConfiguracionDMS config in listaConfiguracion)
            {
                ObtenerDocumentos(config.EmpresaNit, config.RutaCarpetaEntrada, config.Ambiente);
                ActualizarEstadoDocumentosEnviados(config.EmpresaNit, config.Ambiente, config.Configuracion);
            }
        }


        private void ObtenerDocumentos(string empresaNit, string rutaCarpetaEntrada, string ambiente)
        {
            try
            {
                List<Documento> documentos = new List<Documento>();
                // The ElroVan client is opened for one GetDocumentos call and disposed before any
                // file work.
                using (DMSServiceFacturacionVersion21SoapClient servicio = new DMSServiceFacturacionVersion21SoapClient())
                {
                    documentos.AddRange(servicio.GetDocumentos(empresaNit));
                }
                if (documentos.Count > 0)
                {
                    //crear carpeta con directorios Original y temporal
                    string rutaCarpetaEntradaTemp = Path.Combine(rutaCarpetaEntrada, "Temp");
                    string rutaCarpetaEntradaOriginal = Path.Combine(rutaCarpetaEntrada, "Originales");
                    // Uses the "ElroVan" id folder, so its id files never mix with those of the
                    // "DMS" variant.
                    string rutaCarpetaEntradaIds = Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, Path.Combine("ElroVan", empresaNit));
                    ProcesarArchivos.ValidarDirectorio(rutaCarpetaEntradaIds);
                    ProcesarArchivos.ValidarDirectorio(rutaCarpetaEntradaTemp);
                    ProcesarArchivos.ValidarDirectorio(rutaCarpetaEntradaOriginal);
                    foreach (Documento documento in documentos)
                    {
                        // A TipoTransaccion of "7" switches the archive folder to OriginalesDS;
                        // the Temp folder and the id folder keep the same paths.
                        var tipoDocumento = documento?.Cabecera?.TipoTransaccion;

                        if (tipoDocumento == "7")
                        {
                            //crear carpeta con directorios Original y temporal
                            rutaCarpetaEntradaOriginal = Path.Combine(rutaCarpetaEntrada, "OriginalesDS");
                            rutaCarpetaEntradaIds = Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, Path.Combine("ElroVan", empresaNit));
                            ProcesarArchivos.ValidarDirectorio(rutaCarpetaEntradaIds);
                            ProcesarArchivos.ValidarDirectorio(rutaCarpetaEntradaOriginal);

                        }

                        // A document whose Cabecera.Numero is 0 gets no XML, no id file and no
                        // state update.
                        if (documento.Cabecera.Numero != 0)
                        {
                            // Colons are replaced with dashes for a valid file name; for example,
                            // Tipo FV and Numero 501 give FV501, a dash, the timestamp and .xml.
                            string fechaHora = DateTime.Now.ToString("yyyy-MM-dd hh:mm:ss:ms").Replace(":", "-");
                            string rutaArchivoXml = Path.Combine(rutaCarpetaEntradaTemp, $"{documento?.Cabecera?.Tipo ?? ""}{documento.Cabecera.Numero}-{fechaHora}.xml");
                            EscribirArchivos.EscribirObjetoAXML(documento, rutaArchivoXml);

                            if (File.Exists(rutaArchivoXml))
                            {
                                //mover archivo de temporal a original
                                string rutaArchivoXmlOriginal = Path.Combine(rutaCarpetaEntradaOriginal, Path.GetFileName(rutaArchivoXml));
                                // The id file is named FV501.txt but holds Cabecera.IdDocumento
                                // rather than documento.Id, and the poll later reads that number
                                // back.
                                string rutaArchivoIds = Path.Combine(rutaCarpetaEntradaIds, $"{documento?.Cabecera?.Tipo ?? ""}{documento.Cabecera.Numero}.txt");
                                ProcesarArchivos.CopiarArchivos(rutaArchivoXml, rutaArchivoXmlOriginal, Path.GetFileName(rutaArchivoXml));
                                File.Delete(rutaArchivoXml);
                                File.WriteAllText(rutaArchivoIds, Convert.ToString(documento.Cabecera.IdDocumento));

                                // Unlike the DMS flow, state 1 is sent only after the id file
                                // exists. It goes first to the service with documento.Id, then to
                                // documentos_electronicos with IdDocumento. If either call throws,
                                // the XML is already archived and the id file written, so the
                                // document is still polled on a later run.
                                if (File.Exists(rutaArchivoIds))
                                {
                                    ActualizarEstadoDocumento(documento.Id, 1, "");
                                    ActualizarBDCliente(empresaNit, Convert.ToString(documento.Cabecera.IdDocumento), ambiente, "1");
                                }


                            }
                        }

                    }
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
                throw ex;
            }
        }



        /// <summary>
        /// Reads every id file in the ElroVan folder. When FacturaElectronicaDetalle shows a final
        /// DIAN result, the state goes to the service and to documentos_electronicos, a rejection
        /// also gets a detail row, and the file is removed. Files with no row or a non-final result
        /// are kept for the next run.
        /// </summary>
        private void ActualizarEstadoDocumentosEnviados(string empresaNit, string ambiente, string configuracion)
        {
            string rutaCarpetaEntradaIds = Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, Path.Combine("ElroVan", empresaNit));
            ProcesarArchivos.ValidarDirectorio(rutaCarpetaEntradaIds);
            var archivos = Directory.GetFiles(rutaCarpetaEntradaIds);

            foreach (var archivo in archivos)
            {
                // The text must be an integer, the stored IdDocumento; otherwise the file is
                // skipped and kept. An empty file makes First throw.
                var textoArchivo = File.ReadAllLines(archivo).First().Trim();
                if (int.TryParse(textoArchivo, out int id))
                {
                    // The lookup key is the file name up to its first dash, for example FV501 from
                    // FV501.txt.
                    DocumentoBaseDeDatos documentoBaseDeDatos = ConsultarEstadoDocumentoDian(empresaNit, Path.GetFileNameWithoutExtension(archivo).Split('-')[0], ambiente);
                    if (documentoBaseDeDatos != null)
                    {
                        int idEstado = 0;
                        // Here DIAN success gives 2 whatever the SendGrid state, Documento
                        // Rechazado gives 4, and every other value leaves 0.
                        if ((documentoBaseDeDatos.documentoEstadoDIAN == "Procesado Correctamente." || documentoBaseDeDatos.documentoEstadoDIAN == "Procesado Correctamente.") && string.IsNullOrWhiteSpace(documentoBaseDeDatos.documentoEstadoSendGrid))
                        {
                            idEstado = 2;
                        }
                        else if ((documentoBaseDeDatos.documentoEstadoDIAN == "Procesado Correctamente." || documentoBaseDeDatos.documentoEstadoDIAN == "Procesado Correctamente.") && !string.IsNullOrWhiteSpace(documentoBaseDeDatos.documentoEstadoSendGrid))
                        {
                            idEstado = 2;
                        }
                        else if (documentoBaseDeDatos.documentoEstadoDIAN == "Documento Rechazado")
                        {
                            idEstado = 4;
                        }

                        if (idEstado != 0)
                        {
                            // The parsed IdDocumento is the id for SetDocumento, and its trimmed
                            // text is the id_documentos used in the database update.
                            ActualizarEstadoDocumento(id, idEstado, documentoBaseDeDatos.documentoCUFE ?? "");
                            ActualizarBDCliente(empresaNit, textoArchivo, ambiente, Convert.ToString(idEstado));

                            if (idEstado == 4)
                            {
                                // The functional-verification text becomes the rejection notes;
                                // the lookup builds it with ToString() ?? "", so it is not null.
                                ActualizarBDDetallesRechazos(empresaNit, textoArchivo, ambiente, documentoBaseDeDatos.documentoEstadoDIANVerificacionFuncional );
                            }
                            // The file is deleted only after the service call, the state update
                            // and any rejection insert have returned, so an exception in any of
                            // them keeps the file for a retry.
                            File.Delete(archivo);
                        }
                    }
                }
            }
        }


        /// <summary>
        /// Returns the first matching row's DIAN state, CUFE, SendGrid state and verification text,
        /// or null when there is none; single quotes are doubled in the NIT and the document
        /// number.
        /// </summary>
        private DocumentoBaseDeDatos ConsultarEstadoDocumentoDian(string empresaNit, string numeroDocumento, string ambiente)
        {
            EjecutarSelectSql ejecutarSelectSQL = new EjecutarSelectSql();
            string select = "SELECT  documentoEstadoDIAN, documentoCUFE, documentoEstadoSendGrid, documentoEstadoDIANVerificacionFuncional FROM FacturaElectronicaDetalle WHERE empresaIdentificador = '" + empresaNit?.Replace("'", "''") + "' AND documentoNumero='" + numeroDocumento?.Replace("'", "''") + "';";
            string conexion = "";
            // Exactly Produccion picks the production FE connection; any other value, null
            // included, uses the development one.
            switch (ambiente)
            {
                case "Produccion": conexion = GuardarEventosProcesamiento.CadenaConexionFEPrd; break;
                case "Desarrollo":
                default: conexion = GuardarEventosProcesamiento.CadenaConexionFEDllo; break;
            }
            DataSet dtsEjecucionSelect = ejecutarSelectSQL.SeleccionarSelect(select, conexion);
            var row = dtsEjecucionSelect.Tables["EjecucionSelect"].Rows?.Count > 0 ? dtsEjecucionSelect.Tables["EjecucionSelect"].Rows[0] : null;
            var documento = row == null ? null : new DocumentoBaseDeDatos(row["documentoEstadoDIAN"].ToString() ?? "", row["documentoCUFE"].ToString() ?? "", row["documentoEstadoSendGrid"].ToString() ?? "", row["documentoEstadoDIANVerificacionFuncional"].ToString() ?? "");
            return documento;
        }

        /// <summary>
        /// Returns the equipo column of the newest DetalleDocumentos row, ordered by fecha
        /// descending, for the configuration and document number.
        /// </summary>
        private string ConsultarEstadoProcesamiento(string configuracion, string numeroDocumento, string ambiente)
        {
            EjecutarSelectSql ejecutarSelectSQL = new EjecutarSelectSql();
            string select = " SELECT consecutivoProcesamiento,equipo FROM DetalleDocumentos where configuracion = '" + configuracion?.Replace("'", "''") + "' and numeroDocumento = '" + numeroDocumento?.Replace("'", "''") + "' order by  fecha desc;";
            string conexion = "";
            string result = "";
            switch (ambiente)
            {
                case "Produccion": conexion = GuardarEventosProcesamiento.CadenaConexionFEPrd; break;
                case "Desarrollo":
                default: conexion = GuardarEventosProcesamiento.CadenaConexionFEDllo; break;
            }
            DataSet dtsEjecucionSelect = ejecutarSelectSQL.SeleccionarSelect(select, conexion);
            var row = dtsEjecucionSelect.Tables["EjecucionSelect"].Rows?.Count > 0 ? dtsEjecucionSelect.Tables["EjecucionSelect"].Rows[0] : null;
            // The row is read only when at least one row exists; otherwise the result is an empty
            // string.
            result = dtsEjecucionSelect.Tables["EjecucionSelect"].Rows?.Count > 0 ? row["equipo"].ToString() : "";
            
            return result;
        }

        /// <summary>
        /// Sets id_estado on the row matching the NIT and id_documentos, with single quotes doubled
        /// in every value. The statement goes through SeleccionarSelect, and its result is
        /// discarded.
        /// </summary>
        private void ActualizarBDCliente(string empresaNit, string numeroDocumento, string ambiente, string codigoEstado)
        {
            EjecutarSelectSql ejecutarSelectSQL = new EjecutarSelectSql();
            string select = "UPDATE documentos_electronicos SET id_estado = '" + codigoEstado?.Replace("'", "''") + "' WHERE  nit = '" + empresaNit?.Replace("'", "''") +  "'  and id_documentos = '"+ numeroDocumento?.Replace("'", "''") + "';";
            string conexion = "";
            // These connection strings are defined here, separate from
            // GuardarEventosProcesamiento; any value other than Produccion selects the second one.
            switch (ambiente)
            {
                case "Produccion": conexion = "SQLServer CA|Data Source=svrsql.example;Initial Catalog=DB_DMS_FACTURACIONELECTRONICA;User Id=<usuario>;Password=<contrasena>;"; break;
                case "Desarrollo":
                default: conexion = "SQLServer CA|Data Source=svrpruebas.example;Initial Catalog=DB_DMS_FACTURACIONELECTRONICA;User Id=<usuario>;Password=<contrasena>;"; break;
            }
            DataSet dtsEjecucionSelect = ejecutarSelectSQL.SeleccionarSelect(select, conexion);
        }

        private void ActualizarBDDetallesRechazos(string empresaNit, string numeroDocumento, string ambiente, string rechazo)
        {
            EjecutarSelectSql ejecutarSelectSQL = new EjecutarSelectSql();
            // numeroDocumento is inserted without quotes; callers pass text that already passed
            // int.TryParse, so it forms a numeric literal. Single quotes are removed from the
            // notes rather than doubled, and the timestamp uses 24-hour HH.
            string select = "INSERT INTO [dbo].[documentos_electronicos_det] ([id_documentos_electronicos],[id_estado],[fecha],[notas]) VALUES (" + numeroDocumento + ", 4, '" + DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + "', '" + rechazo.Replace("'", "") + "')";
            string conexion = "";
            switch (ambiente)
            {
                case "Produccion": conexion = "SQLServer CA|Data Source=svrsql.example;Initial Catalog=DB_DMS_FACTURACIONELECTRONICA;User Id=<usuario>;Password=<contrasena>;"; break;
                case "Desarrollo":
                default: conexion = "SQLServer CA|Data Source=svrpruebas.example;Initial Catalog=DB_DMS_FACTURACIONELECTRONICA;User Id=<usuario>;Password=<contrasena>;"; break;
            }
            DataSet dtsEjecucionSelect = ejecutarSelectSQL.SeleccionarSelect(select, conexion);
        }

        /// <summary>
        /// A fresh ElroVan client is used for each call, and SetDocumento gets the current local
        /// time. Its reply is ignored, and errors are printed and then rethrown, which stops the
        /// caller's loop.
        /// </summary>
        private void ActualizarEstadoDocumento(int id, int idEstado, string notas)
        {
            try
            {
                using (DMSServiceFacturacionVersion21SoapClient servicio = new DMSServiceFacturacionVersion21SoapClient())
                {
                    string resultado = servicio.SetDocumento(id, idEstado, DateTime.Now, notas);
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
                throw ex;
            }
        }
    }
}
