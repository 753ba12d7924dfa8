/*
 * Fetches pending documents for each configured company from the DMS SOAP service. Each document
 * is serialized to XML, copied into an originals folder, recorded in a control file that holds its
 * service id, and marked with state 1 at the service. The constructor turns every line of the
 * configuration file into a ConfiguracionDMS, and IniciarProcesamiento handles them in file order.
 * ActualizarEstadoDocumentosEnviados covers the later step: it reads the control files, looks up
 * each document's result in the electronic invoicing database, and pushes the state to both the
 * service and the client database. It also records rejection details and then deletes the control
 * file. Connection strings are chosen by matching the ambiente value against "Produccion".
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
using AlbeNia.WebServices.DMSIxreraDS;

namespace AlbeNia.LibreriaC.MSAWS
{
    public class OperacionesWSDMSIxreraDS
    {
        /// <summary>
        /// One entry per configuration line, kept in file order and set only by the constructor.
        /// </summary>
        readonly List<ConfiguracionDMS> listaConfiguracion;

        public OperacionesWSDMSIxreraDS(string rutaArchivoConfiguracion)
        {


            if (string.IsNullOrWhiteSpace(rutaArchivoConfiguracion)) throw new ArgumentException("Variable rutaArchivoConfiguracion es nula o vacia");

            // The file must exist before reading, so a wrong path fails here with a clear message
            // instead of inside the reader.
            if (!File.Exists(rutaArchivoConfiguracion))
                throw new ArgumentException
                    ("Archivo en rutaArchivoConfiguracion no existe o no contiene un valor valido");

            var configuraciones = LeerArchivos.LeerArchivoALista(rutaArchivoConfiguracion);

            if (configuraciones == null)
                throw new ArgumentNullException("configuraciones es nula. Posible error al leer el archivo");

            listaConfiguracion = new List<ConfiguracionDMS>(configuraciones.Count);

            try
            {
                foreach (var item in configuraciones)
                {
                    // Every line is passed to ConfiguracionDMS, blank ones included, and an
                    // exception from any line stops construction.
                    listaConfiguracion.Add(new ConfiguracionDMS(item));
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }


        public void IniciarProcesamiento()
        {



            foreach (var item in listaConfiguracion)
            {

                // A start marker for each configuration is written through the error log writer.
                EscribirArchivosLogs.EscribirError("IniciarProcesamiento " + item.ToString(), "EjecucionPrincipal");

                ObtenerDocumentos(item.EmpresaNit, item.RutaCarpetaEntrada, item.Ambiente);

            }




        }


        /// <summary>
        /// Obtener y guardar los documentos del web service DMS
        /// </summary>
        private void ObtenerDocumentos(string empresaNit, string rutaCarpetaEntrada, string ambiente)
        {
            try
            {

                var docs = new List<Documento>();

                // A new SOAP client is created for each company and disposed once the document
                // list has been read.
                using (DMSServiceFacturacionVersion21SoapClient client2 = new DMSServiceFacturacionVersion21SoapClient())
                {
                    var documentos2 = client2.GetDocumentos(empresaNit);
                    docs.AddRange(documentos2);
                    Console.WriteLine("Numero de Documentos para empresa " + empresaNit + ": " + docs.Count().ToString());
                }




                // When the service returns no documents, no folders are created and nothing is
                // written.
                if (docs.Count > 0)
                {
                    var rutaCarpetaEntradaTemp = Path.Combine(rutaCarpetaEntrada, "Temp");
                    var rutaCarpetaEntradaOriginales = Path.Combine(rutaCarpetaEntrada, "Originales");

                    // Control files go under DMSEmpresa/<nit> inside the configuration root. This
                    // is the same folder that ActualizarEstadoDocumentosEnviados scans later.
                    var rutaETCM = Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, Path.Combine("DMSEmpresa", empresaNit));

                    ProcesarArchivos.ValidarDirectorio(rutaETCM);
                    ProcesarArchivos.ValidarDirectorio(rutaCarpetaEntradaTemp);
                    ProcesarArchivos.ValidarDirectorio(rutaCarpetaEntradaOriginales);
                    foreach (Documento doc in docs)
                    {
                        // Documents whose transaction type is "7" have their originals stored in
                        // OriginalesDS instead of Originales.
                        if ((doc?.Cabecera?.TipoTransaccion) == "7")
                        {
                            rutaCarpetaEntradaOriginales = Path.Combine(rutaCarpetaEntrada, "OriginalesDS");
                            rutaETCM = Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, Path.Combine("DMSEmpresa", empresaNit));

                            ProcesarArchivos.ValidarDirectorio(rutaETCM);
                            ProcesarArchivos.ValidarDirectorio(rutaCarpetaEntradaOriginales);
                        }
                        // A document numbered 0 is neither saved nor marked at the service, so it
                        // is returned again on the next fetch.
                        if (doc.Cabecera.Numero != 0)
                        {
                            // Colons are replaced with hyphens so the timestamp can be used inside
                            // a file name.
                            var timestamp = DateTime.Now.ToString("yyyy-MM-dd hh:mm:ss:ms").Replace(":", "-");
                            // The name is Tipo followed by Numero, a hyphen and the timestamp, so
                            // Tipo "FV" and Numero 15 give "FV15-<timestamp>.xml". A null Tipo is
                            // treated as empty.
                            var xmlPath = Path.Combine(rutaCarpetaEntradaTemp, $@"{doc?.Cabecera?.Tipo ?? ""}{doc.Cabecera.Numero}-{timestamp}.xml");
                            EscribirArchivos.EscribirObjetoAXML(doc, xmlPath, false);

                            // The copy, control file and service update happen only if the
                            // serializer actually produced the file.
                            if (File.Exists(xmlPath))
                            {
                                //archivo original
                                var ruta = Path.Combine(rutaCarpetaEntradaOriginales, Path.GetFileName(xmlPath));

                                //archivo de control
                                var txtPath = Path.Combine(rutaETCM, $@"{doc?.Cabecera?.Tipo ?? ""}{doc.Cabecera.Numero}.txt");
                                //mover / copiar el archivo xml
                                //copiando
                                ProcesarArchivos.CopiarArchivos(xmlPath, ruta, Path.GetFileName(xmlPath), "");

                                //borrar el archivo xml original
                                File.Delete(xmlPath);

                                //escribir txt
                                Console.WriteLine(txtPath);
                                // The control file is named Tipo plus Numero (for example
                                // "FV15.txt") and holds IdDocumento. An existing file with the
                                // same name is overwritten. ActualizarEstadoDocumentosEnviados
                                // later parses this content as the service id and uses the name as
                                // the document number.
                                File.WriteAllText(txtPath, Convert.ToString(doc.Cabecera.IdDocumento));

                                if (File.Exists(txtPath))
                                {
                                    Console.WriteLine("Archivo para actualizar en WS DMS: " + doc.Id.ToString());

                                    // State 1 is sent for doc.Id only after the control file
                                    // exists. A service failure here propagates and stops the
                                    // remaining documents of this company.
                                    ActualizarEstadoDocumento(doc.Id, 1, "");

                                    Console.WriteLine("Archivo para actualizar en DB: " + empresaNit + " Documento: " + doc.Id.ToString());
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
        /// Actualiza los datos de los documentos consultando la base de datos y el WS DMS
        /// </summary>
        private void ActualizarEstadoDocumentosEnviados(string empresaNit, string ambiente, string configuracion)
        {
            // Each file in DMSEmpresa/<nit> is a control file written by ObtenerDocumentos, and
            // the loop below settles each one against the database state.
            var rutaETCM = Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, Path.Combine("DMSEmpresa", empresaNit));

            ProcesarArchivos.ValidarDirectorio(rutaETCM);

            var archivos = Directory.GetFiles(rutaETCM);


            foreach (var archivo in archivos)
            {
                // Only the first line is read, and an empty file makes First throw, which escapes
                // this method.
                var linea = File.ReadAllLines(archivo).First().Trim();
                var idDocumentoDMS = 0;
                // A control file whose first line is not an integer is skipped and left in the
                // folder.
                if (int.TryParse(linea, out idDocumentoDMS))
                {
                    // The document number is the file name before any '-', so "FV15.txt" is looked
                    // up as "FV15".
                    var estadoEnBaseDatos = ConsultarEstadoDocumentoDian(empresaNit, Path.GetFileNameWithoutExtension(archivo).Split('-')[0], ambiente);
                    if (estadoEnBaseDatos != null)
                    {
                        var documentoIdEstado = 0;
                        // A processed document maps to state 2 whether or not
                        // documentoEstadoSendGrid is filled, and "Documento Rechazado" maps to 4.
                        if ((estadoEnBaseDatos.documentoEstadoDIAN == "Procesado Correctamente." || estadoEnBaseDatos.documentoEstadoDIAN == "Procesado Correctamente.") && string.IsNullOrWhiteSpace(estadoEnBaseDatos.documentoEstadoSendGrid))
                        {
                            documentoIdEstado = 2;
                        }
                        else if ((estadoEnBaseDatos.documentoEstadoDIAN == "Procesado Correctamente." || estadoEnBaseDatos.documentoEstadoDIAN == "Procesado Correctamente.") && !string.IsNullOrWhiteSpace(estadoEnBaseDatos.documentoEstadoSendGrid))
                        {
                            documentoIdEstado = 2;
                        }
                        else if (estadoEnBaseDatos.documentoEstadoDIAN == "Documento Rechazado")
                        {
                            documentoIdEstado = 4;
                        }

                        // State 0 means no final result yet, so the control file stays and is
                        // checked again on the next pass.
                        if (documentoIdEstado != 0)
                        {
                            //Actualizar BD
                            ActualizarEstadoDocumento(idDocumentoDMS, documentoIdEstado, estadoEnBaseDatos.documentoCUFE ?? "");
                            // The client database row is matched on id_documentos equal to the
                            // service id read from the control file, not on the document number.
                            ActualizarBDCliente(empresaNit, linea, ambiente, Convert.ToString(documentoIdEstado));
                            if (documentoIdEstado == 4)
                            {
                                // Rejections also get a detail row carrying the functional
                                // verification text.
                                ActualizarBDDetallesRechazos(empresaNit, linea, ambiente, estadoEnBaseDatos.documentoEstadoDIANVerificacionFuncional);
                            }

                            // The control file is deleted only after every update above succeeded.
                            // An exception leaves it in place for a retry.
                            File.Delete(archivo);
                        }
                    }
                }
            }


        }


        /// <summary>
        /// Obtiene los datos de la BD
        /// </summary>
        private DocumentoBaseDeDatos ConsultarEstadoDocumentoDian(string empresaNit, string numeroDocumento, string ambiente)
        {
            var objEjecutarSelectQuery = new EjecutarSelectSql();
            var s = "SELECT ";
            s += " documentoEstadoDIAN, ";
            s += " documentoCUFE, ";
            s += " documentoEstadoSendGrid, ";
            s += " documentoEstadoDIANVerificacionFuncional ";
            s += " FROM FacturaElectronicaDetalle ";
            // Both values have single quotes doubled before being placed in the statement.
            s += $"WHERE empresaIdentificador = '{empresaNit?.Replace("'", "''")}'";
            s += $" AND documentoNumero='{ numeroDocumento?.Replace("'", "''")}';";


            string cadenaConexion = "";
            // Only the exact text "Produccion" selects the production connection, and any other
            // value, null included, selects the development one.
            switch (ambiente)
            {
                case "Produccion":

                    cadenaConexion = GuardarEventosProcesamiento.CadenaConexionFEPrd;
                    break;
                default:

                    cadenaConexion = GuardarEventosProcesamiento.CadenaConexionFEDllo;
                    break;
            }

            var datos = objEjecutarSelectQuery.SeleccionarSelect(s, cadenaConexion);


            // Only the first matching row is used, and null is returned when none exists.
            DataRow row = datos.Tables["EjecucionSelect"].Rows?.Count > 0 ? datos.Tables["EjecucionSelect"].Rows[0] : null;

            // Only the four selected columns are filled, and the remaining constructor arguments
            // are passed as empty strings.
            var documentoBase = row == null ? null : new DocumentoBaseDeDatos(row["documentoEstadoDIAN"].ToString() ?? ""
                                                                , row["documentoCUFE"].ToString() ?? ""
                                                                , row["documentoEstadoSendGrid"].ToString() ?? ""
                                                                , row["documentoEstadoDIANVerificacionFuncional"].ToString() ?? ""
                                                                , "", "", "", "");

            return documentoBase;
        }

        /// <summary>
        /// Consulta que equipo le envio el documento a Proteus
        /// </summary>
        private string ConsultarEstadoProcesamiento(string configuracion, string numeroDocumento, string ambiente)
        {
            var objEjecutarSelectQuery = new EjecutarSelectSql();
            // Rows are ordered by fecha descending, so the first row is the most recent processing
            // record.
            var s = " SELECT consecutivoProcesamiento,equipo FROM DetalleDocumentos ";
            s += $"where configuracion = '{configuracion?.Replace("'", "''")}' ";
            s += $"and numeroDocumento = '{numeroDocumento?.Replace("'", "''")}' ";
            s += "order by  fecha desc;";


            string cadenaConexion = "";
            string estadoProcesamiento = "";
            switch (ambiente)
            {
                case "Produccion":

                    cadenaConexion = GuardarEventosProcesamiento.CadenaConexionFEPrd;
                    break;
                default:

                    cadenaConexion = GuardarEventosProcesamiento.CadenaConexionFEDllo;
                    break;
            }

            var datos = objEjecutarSelectQuery.SeleccionarSelect(s, cadenaConexion);


            DataRow row = datos.Tables["EjecucionSelect"].Rows?.Count > 0 ? datos.Tables["EjecucionSelect"].Rows[0] : null;
            // Returns the equipo column of that latest row, or an empty string when no row
            // matches.
            estadoProcesamiento = datos.Tables["EjecucionSelect"].Rows?.Count > 0 ? row["equipo"].ToString() : "";
            return estadoProcesamiento;
        }




        /// <summary>
        /// Actualiza los datos en la BD
        /// </summary>
        private void ActualizarBDCliente(string empresaNit, string numeroDocumento, string ambiente, string codigoEstado)
        {
            var objEjecutarSelectQuery = new EjecutarSelectSql();
            var s = "UPDATE documentos_electronicos ";
            // The state code is written as quoted text, and each value has single quotes doubled.
            s += $"SET id_estado = '{codigoEstado?.Replace("'", "''")}' ";
            s += $"WHERE  nit = '{empresaNit?.Replace("'", "''")}' ";
            s += $" and id_documentos = '{numeroDocumento?.Replace("'", "''")}';";


            string cadenaConexion = "";
            switch (ambiente)
            {
                case "Produccion":

                    cadenaConexion = "SQLServer CA|Data Source=svrsql.example;Initial Catalog=DB_DMS_FACTURACIONELECTRONICA;User Id=FacturacionE;Password=<PASSWORD>;";
                    break;
                default:

                    cadenaConexion = "SQLServer CA|Data Source=svrpruebas;Initial Catalog=DB_DMS_FACTURACIONELECTRONICA;User Id=FacturacionE;Password=<PASSWORD>;";
                    break;
            }

            // The UPDATE is sent through the select executor, and its returned data is not read.
            var datos = objEjecutarSelectQuery.SeleccionarSelect(s, cadenaConexion);

        }


        /// <summary>
        /// Actualiza los datos en la BD
        /// </summary>
        private void ActualizarBDDetallesRechazos(string empresaNit, string numeroDocumento, string ambiente, string rechazo)
        {
            var objEjecutarSelectQuery = new EjecutarSelectSql();

            var s = "INSERT INTO [dbo].[documentos_electronicos_det] ([id_documentos_electronicos],[id_estado],[fecha],[notas]) ";
            // The document id goes into the statement unquoted, so it must be numeric; the value
            // from ActualizarEstadoDocumentosEnviados has already passed int.TryParse. Single
            // quotes are removed from the note, and the timestamp uses 24-hour time.
            s += $"VALUES ({numeroDocumento}, 4, '{DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")}', '{rechazo.Replace("'", "")}')";

            string cadenaConexion = "";
            switch (ambiente)
            {
                case "Produccion":

                    cadenaConexion = "SQLServer CA|Data Source=svrsql.example;Initial Catalog=DB_DMS_FACTURACIONELECTRONICA;User Id=FacturacionE;Password=<PASSWORD>;";
                    break;
                default:

                    cadenaConexion = "SQLServer CA|Data Source=svrpruebas;Initial Catalog=DB_DMS_FACTURACIONELECTRONICA;User Id=FacturacionE;Password=<PASSWORD>;";
                    break;
            }

            var datos = objEjecutarSelectQuery.SeleccionarSelect(s, cadenaConexion);



        }
        /// <summary>
        /// Actualiza estado de documentos en el WS DMS
        /// </summary>
        private void ActualizarEstadoDocumento(int id, int idEstado,  string notas)
        {
            try
            {
                using (DMSServiceFacturacionVersion21SoapClient client = new DMSServiceFacturacionVersion21SoapClient())
                {
                    // Sends the document id, the new state, the current time and the notes, and
                    // the service's return value is not inspected.
                    var result = client.SetDocumento(id, idEstado, DateTime.Now, notas);
                }

            }
            catch (Exception ex)
            {
                // The message is printed before rethrowing, so callers stop at the first failed
                // update.
                Console.WriteLine(ex.Message);
                throw ex;
            }
        }



    }
}
