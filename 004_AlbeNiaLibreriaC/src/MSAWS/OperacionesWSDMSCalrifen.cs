/*
 * Fetches pending documents for each configured company from the DMS SOAP service and saves each
 * one as XML in the Originales subfolder of the company's input folder. It then sets the
 * document's state on the service to 1. The constructor reads one ConfiguracionDMS per line of the
 * given file, and throws if the path is blank, missing or unreadable. IniciarProcesamiento calls
 * ObtenerDocumentos for each configuration in file order; an exception there is rethrown and stops
 * the remaining companies. Each saved document also leaves a tracking file under DMS/<nit> holding
 * its Id. ActualizarEstadoDocumentosEnviados reads these files to push the DIAN outcome to the
 * service and then deletes them.
 */
using AlbeNia.LibreriaC.Utilidades;
using System.Collections.Generic;
using WebServiceDMS = AlbeNia.WebServices.DMSCalrifenFE;
using ModelosLocales = AlbeNia.LibreriaC.MSAWS.Modelos;
using System;
using AlbeNia.BaseDatos;
using System.Data;
using System.IO;
using System.Linq;
using AlbeNia.Libreria;

namespace AlbeNia.LibreriaC.MSAWS
{
    /// <summary>
    /// Clase para gestionar las operaciones con el servicio web de documentos desde el DMS Calrifen
    /// </summary>
    public class OperacionesWSDMSCalrifen
    {
        /// <summary>
        /// One entry per line of the configuration file, in file order. Each supplies EmpresaNit
        /// and RutaCarpetaEntrada.
        /// </summary>
        private readonly List<ModelosLocales.ConfiguracionDMS> listaConfiguracion;

        /// <summary>
        /// Constructor de la clase
        /// </summary>
        /// <param name="rutaArchivoConfiguracion"></param>
        /// <exception cref="ArgumentException"></exception>
        /// <exception cref="ArgumentNullException"></exception>
        public OperacionesWSDMSCalrifen(string rutaArchivoConfiguracion)
        {
            if (string.IsNullOrWhiteSpace(rutaArchivoConfiguracion))
            {
                throw new ArgumentException("Variable rutaArchivoConfiguracion es nula o vacia");
            }

            if (!File.Exists(rutaArchivoConfiguracion))
            {
                throw new ArgumentException("Archivo en rutaArchivoConfiguracion no existe o no contiene un valor valido");
            }

            // A null list means the file could not be read. An empty file gives no configurations,
            // so IniciarProcesamiento does nothing.
            List<string>? configuraciones = LeerArchivos.LeerArchivoALista(rutaArchivoConfiguracion);

            if (configuraciones == null)
            {
                throw new ArgumentNullException("configuraciones es nula. Posible error al leer el archivo");
            }

            listaConfiguracion = new(configuraciones.Count);
            try
            {
                foreach (string config in configuraciones)
                {
                    // An exception from ConfiguracionDMS for any line is rethrown, so no instance
                    // is created.
                    listaConfiguracion.Add(new ModelosLocales.ConfiguracionDMS(config));
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Funcion para gestionar todo el proceso del DMS Calrifen
        /// </summary>
        public void IniciarProcesamiento()
        {
            foreach (ModelosLocales.ConfiguracionDMS config in listaConfiguracion)
            {
                ObtenerDocumentos(config.EmpresaNit, config.RutaCarpetaEntrada);
            }
        }

        /// <summary>
        /// Funcion para obtner los documentos que se deben procesar
        /// </summary>
        /// <param name="empresaNit"></param>
        private void ObtenerDocumentos(string empresaNit, string rutaCarpetaEntrada)
        {
            try
            {
                List<WebServiceDMS.Documento> listaDocumentos = new();
                // The client is disposed right after the single GetDocumentos call. The documents
                // have already been copied into a local list by then.
                using (WebServiceDMS.DMSServiceFacturacionVersion21SoapClient WSD = new())
                {
                    listaDocumentos.AddRange(WSD.GetDocumentos(empresaNit));
                }

                // With no documents returned, no folders are created and nothing is written.
                if (listaDocumentos.Count > 0)
                {
                    string rutaCarpetaTemp = Path.Combine(rutaCarpetaEntrada, "Temp");
                    string rutaCarpetaOriginales = Path.Combine(rutaCarpetaEntrada, "Originales");

                    // Tracking folder for this company; nit 900, for example, gives
                    // <RutaConfigOConfigMSAWS>/DMS/900. It is ensured to exist together with the
                    // Temp and Originales folders before any file is written.
                    string rutaConfigDMS = Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, Path.Combine("DMS", empresaNit));

                    ProcesarArchivos.ValidarDirectorio(rutaConfigDMS);
                    ProcesarArchivos.ValidarDirectorio(rutaCarpetaTemp);
                    ProcesarArchivos.ValidarDirectorio(rutaCarpetaOriginales);

                    foreach (WebServiceDMS.Documento documento in listaDocumentos)
                    {
                        // Colons become hyphens so the timestamp can be used in a Windows file
                        // name. The timestamp tells apart repeated downloads of one Id made at
                        // different times.
                        string fecha = DateTime.Now.ToString("yyyy-MM-dd hh:mm:ss:ms").Replace(":", "-");
                        // The file name is prefix + Id + timestamp, so prefix "FE" and Id 15 give
                        // FE15-<timestamp>.xml. A document with no Autorizacion or prefix gets
                        // just the Id.
                        string archivoNuevo = Path.Combine(rutaCarpetaTemp, $"{documento?.Autorizacion?.Prefijo ?? ""}{documento!.Id}-{fecha}.xml");
                        EscribirArchivos.EscribirObjetoAXML(documento, archivoNuevo);

                        // Only a file that was actually written is reported to the service and
                        // moved on.
                        if (File.Exists(archivoNuevo))
                        {
                            // State 1 is set on the service, with empty notes, before the file is
                            // copied.
                            ActualizarEstadoDocumento(documento.Id, 1, "");

                            string primeroDeLaLista = Path.Combine(rutaCarpetaOriginales, Path.GetFileName(archivoNuevo));
                            string archivoConfiguracion = Path.Combine(rutaConfigDMS, $"{documento?.Autorizacion?.Prefijo ?? ""}{documento.Id}.txt");
                            // The XML is copied to Originales, the Temp copy is deleted, and then
                            // FE15.txt with content 15 is written to the tracking folder. Later,
                            // the part of that name before any '-' is used as the document number
                            // and its content as the service Id.
                            ProcesarArchivos.CopiarArchivos(archivoNuevo, primeroDeLaLista, Path.GetFileName(archivoNuevo), "");
                            File.Delete(archivoNuevo);
                            File.WriteAllText(archivoConfiguracion, Convert.ToString(documento.Id));
                        }

                    }
                }

            }
            catch (Exception e)
            {
                Console.WriteLine(e.Message);
                // The exception is rethrown after printing, which stops the caller's loop over
                // companies.
                throw e;
            }


        }

        /// <summary>
        /// Funcion para actualizar el estado de los documentos en DMS Calrifen
        /// </summary>
        /// <param name="empresaNit"></param>
        /// <param name="ambiente"></param>
        private void ActualizarEstadoDocumentosEnviados(string empresaNit, string ambiente)
        {
            string rutaConfigDMS = Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, Path.Combine("DMS", empresaNit));
            ProcesarArchivos.ValidarDirectorio(rutaConfigDMS);
            // Every file in the company's tracking folder stands for one document still waiting
            // for a final state.
            string[] archivosConfig = Directory.GetFiles(rutaConfigDMS);

            foreach (string archivo in archivosConfig)
            {
                // The trimmed first line must be the service Id. An empty file makes First throw,
                // and a non-numeric line skips the file.
                string archivoReadAllText = File.ReadAllLines(archivo).First().Trim();
                if (int.TryParse(archivoReadAllText, out int numeroDocumento))
                {
                    // The file name up to the first '-' is the document number looked up in
                    // FacturaElectronicaDetalle; FE15.txt, for example, gives FE15.
                    ModelosLocales.DocumentoBaseDeDatos? documento = ConsultarEstadoDocumentoDian(empresaNit, Path.GetFileNameWithoutExtension(archivo).Split('-')[0], ambiente);
                    if (documento != null)
                    {
                        int nuevoEstado = 0;

                        // State 2 is used when DIAN reports the document processed and
                        // documentoEstadoSendGrid is empty, and state 3 when processed and that
                        // field has a value. State 4 is used when the document was rejected. Any
                        // other text leaves 0, so nothing is sent and the tracking file is kept
                        // for a later pass.
                        if (documento.documentoEstadoDIAN == "Procesado Correctamente." && string.IsNullOrWhiteSpace(documento.documentoEstadoSendGrid))
                        {
                            nuevoEstado = 2;
                        }
                        else if (documento.documentoEstadoDIAN == "Procesado Correctamente." && !string.IsNullOrWhiteSpace(documento.documentoEstadoSendGrid))
                        {
                            nuevoEstado = 3;
                        }
                        else if (documento.documentoEstadoDIAN == "Documento Rechazado")
                        {
                            nuevoEstado = 4;
                        }

                        if (nuevoEstado != 0)
                        {
                            // The CUFE is sent as the notes, empty when null. The tracking file is
                            // deleted only after the service call returns, because a failure in
                            // that call throws first.
                            ActualizarEstadoDocumento(numeroDocumento, nuevoEstado, documento.documentoCUFE ?? "");
                            File.Delete(archivo);
                        }

                    }
                }
            }
        }

        /// <summary>
        /// Funcion para consultar el estado de un documento en la DIAN
        /// </summary>
        /// <param name="empresaNit"></param>
        /// <param name="ambiente"></param>
        private ModelosLocales.DocumentoBaseDeDatos? ConsultarEstadoDocumentoDian(string empresaNit, string numeroDocumento, string ambiente)
        {
            EjecutarSelectSql baseDatosCentralConsulta = new();

            // Values are placed into the SQL text with each single quote doubled, so they stay
            // inside their string literals.
            string sqlConsulta =
                "SELECT  documentoEstadoDIAN, documentoCUFE, documentoEstadoSendGrid, documentoEstadoDIANVerificacionFuncional FROM FacturaElectronicaDetalle " +
                "WHERE empresaIdentificador = '" + empresaNit?.Replace("'", "''") + "' AND documentoNumero='" + numeroDocumento?.Replace("'", "''") + "';";
                string cadenaConexion = ambiente switch
                {
                    "Produccion" => GuardarEventosProcesamiento.CadenaConexionFEPrd,
                    _ => GuardarEventosProcesamiento.CadenaConexionFEPrd,
                };

                DataSet conjuntoDatos = baseDatosCentralConsulta.SeleccionarSelect(sqlConsulta, cadenaConexion);

            // Only the first row of the EjecucionSelect table is used. With no rows the result is
            // null, and the caller then skips the file.
            DataRow? datoCliente = conjuntoDatos.Tables["EjecucionSelect"]!.Rows?.Count > 0 ? conjuntoDatos.Tables["EjecucionSelect"]!.Rows[0] : null;
            // DBNull columns become empty strings through ToString. The last four constructor
            // arguments are passed as empty strings.
            ModelosLocales.DocumentoBaseDeDatos? estadoDIAN = datoCliente == null ? null : new(datoCliente["documentoEstadoDIAN"].ToString() ?? "",
                                                                                     datoCliente["documentoCUFE"].ToString() ?? "",
                                                                                     datoCliente["documentoEstadoSendGrid"].ToString() ?? "",
                                                                                     datoCliente["documentoEstadoDIANVerificacionFuncional"].ToString() ?? "",
                                                                                     "", "", "", "");
            return estadoDIAN;
        }

        /// <summary>
        /// Funcion para cambiar el estado de un documento
        /// </summary>
        /// <param name="id"></param>
        /// <param name="idEstado"></param>
        /// <param name="notas"></param>
        private void ActualizarEstadoDocumento(int id, int idEstado, string notas)
        {
            try
            {
                using WebServiceDMS.DMSServiceFacturacionVersion21SoapClient WSD = new();
                // Sends the Id, the new state, the current local time and the notes. Any failure
                // is printed and rethrown to the caller.
                string result = WSD.SetDocumento(id, idEstado, DateTime.Now, notas);
            }
            catch (Exception e)
            {
                Console.WriteLine(e.Message);
                throw e;
            }
        }
    }
}
