/*
 * Downloads documents from the DMS SOAP service for each configured company, saves each one as
 * XML, and later reports the DIAN outcome back to the service. The constructor turns every line of
 * the configuration file into a ConfiguracionDMS. For each configuration, IniciarProcesamiento
 * first downloads and then polls. The two steps share state only through a folder of id files
 * under RutaConfigOConfigMSAWS/DMS/{nit}. ObtenerDocumentos writes one id file per document it
 * marks as state 1. ActualizarEstadoDocumentosEnviados reads each file back, looks the document up
 * in FacturaElectronicaDetalle and, once a final DIAN state is known, sends that state and deletes
 * the file.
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
using AlbeNia.WebServices.DMS;


namespace AlbeNia.LibreriaC.MSAWS
{
    public class OperacionesWSDMS
    {
        /// <summary>
        /// One entry per line of the configuration file, in file order; filled only by the
        /// constructor.
        /// </summary>
        private readonly List<ConfiguracionDMS> listaConfiguracion;

        public OperacionesWSDMS(string rutaArchivoConfiguracion)
        {
            if (string.IsNullOrWhiteSpace(rutaArchivoConfiguracion))
            {
                throw new ArgumentException($"Variable {nameof(rutaArchivoConfiguracion)} es nula o vacia");
            }

            if (!File.Exists(rutaArchivoConfiguracion))
            {
                throw new ArgumentException($"Archivo en {nameof(rutaArchivoConfiguracion)} no existe o no contiene un valor valido");
            }

            // An empty file yields an empty list, so construction succeeds and
            // IniciarProcesamiento does nothing.
            List<string> configuraciones = LeerArchivos.LeerArchivoALista(rutaArchivoConfiguracion);
            if (configuraciones is null)
            {
                throw new ArgumentNullException($"{nameof(configuraciones)} es nula. Posible error al leer el archivo");
            }

            listaConfiguracion = new List<ConfiguracionDMS>(configuraciones.Count);

            try
            {
                // If ConfiguracionDMS throws for any line, the exception leaves the constructor
                // and no instance is created.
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
            // For each company the download runs before the status poll, so documents fetched in
            // this pass already have id files the poll can see. An exception in either step ends
            // the whole loop, and later companies are not processed.
            foreach (ConfiguracionDMS config in listaConfiguracion)
            {
                ObtenerDocumentos(config.EmpresaNit, config.RutaCarpetaEntrada);
                ActualizarEstadoDocumentosEnviados(config.EmpresaNit, config.Ambiente);
            }
        }


        private void ObtenerDocumentos(string empresaNit, string rutaCarpetaEntrada)
        {
            try
            {
                List<Documento> documentos = new List<Documento>();
                // A new SOAP client is opened for this single call and disposed before any file
                // work; AddRange takes every document the service returns for the NIT.
                using (DMSServiceFacturacionVersion21SoapClient servicio = new DMSServiceFacturacionVersion21SoapClient())
                {
                    documentos.AddRange(servicio.GetDocumentos(empresaNit));
                }
                // With no documents nothing is created on disk, not even the folders.
                if (documentos.Count > 0)
                {
                    //crear carpeta con directorios Original y temporal
                    string rutaCarpetaEntradaTemp = Path.Combine(rutaCarpetaEntrada, "Temp");
                    string rutaCarpetaEntradaOriginal = Path.Combine(rutaCarpetaEntrada, "Originales");
                    // This per-company id folder is the hand-off to
                    // ActualizarEstadoDocumentosEnviados, which scans the same path.
                    string rutaCarpetaEntradaIds = Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, Path.Combine("DMS", empresaNit));
                    ProcesarArchivos.ValidarDirectorio(rutaCarpetaEntradaIds);
                    ProcesarArchivos.ValidarDirectorio(rutaCarpetaEntradaTemp);
                    ProcesarArchivos.ValidarDirectorio(rutaCarpetaEntradaOriginal);
                    foreach (Documento documento in documentos)
                    {
                        // Colons become dashes so the timestamp is valid in a file name. The Temp
                        // file is prefix plus Id, a dash, then the timestamp; for example, prefix
                        // FE and Id 123 give FE123- followed by the timestamp and .xml.
                        string fechaHora = DateTime.Now.ToString("yyyy-MM-dd hh:mm:ss:ms").Replace(":", "-");
                        string rutaArchivoXml = Path.Combine(rutaCarpetaEntradaTemp, $"{documento?.Autorizacion?.Prefijo ?? ""}{documento.Id}-{fechaHora}.xml");
                        EscribirArchivos.EscribirObjetoAXML(documento, rutaArchivoXml);
                        //Se actualiza informacion de PreRadicado

                        if (File.Exists(rutaArchivoXml))
                        {
                            ActualizarEstadoDocumento(documento.Id, 1, "");
                            //mover archivo de temporal a original
                            string rutaArchivoXmlOriginal = Path.Combine(rutaCarpetaEntradaOriginal, Path.GetFileName(rutaArchivoXml));
                            // The id file name has no timestamp, so fetching the same document
                            // again overwrites FE123.txt; its content is the numeric Id that the
                            // poll reads back.
                            string rutaArchivoIds = Path.Combine(rutaCarpetaEntradaIds, $"{documento?.Autorizacion?.Prefijo ?? ""}{documento.Id}.txt");
                            ProcesarArchivos.CopiarArchivos(rutaArchivoXml, rutaArchivoXmlOriginal, Path.GetFileName(rutaArchivoXml));
                            File.Delete(rutaArchivoXml);
                            File.WriteAllText(rutaArchivoIds, Convert.ToString(documento.Id));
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
        /// Polls every id file for the company. A file is deleted only once state 2, 3 or 4 has
        /// been sent, so documents in any other DIAN state are checked again on each run.
        /// </summary>
        private void ActualizarEstadoDocumentosEnviados(string empresaNit, string ambiente)
        {
            string rutaCarpetaEntradaIds = Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, Path.Combine("DMS", empresaNit));
            ProcesarArchivos.ValidarDirectorio(rutaCarpetaEntradaIds);
            var archivos = Directory.GetFiles(rutaCarpetaEntradaIds);

            foreach (var archivo in archivos)
            {
                // Only the first line is used. A non-numeric line skips the file and leaves it in
                // place, and an empty file makes First throw, which ends the run.
                var textoArchivo = File.ReadAllLines(archivo).First().Trim();
                if (int.TryParse(textoArchivo, out int id))
                {
                    // The document number is the file name up to its first dash, so FE123.txt
                    // gives FE123, which must match documentoNumero. When no row is found the file
                    // is kept for a later run.
                    DocumentoBaseDeDatos documentoBaseDeDatos = ConsultarEstadoDocumentoDian(empresaNit, Path.GetFileNameWithoutExtension(archivo).Split('-')[0], ambiente);
                    if (documentoBaseDeDatos != null)
                    {
                        int idEstado = 0;
                        // DIAN success with a blank SendGrid state gives 2, and DIAN success with
                        // a SendGrid state gives 3. Documento Rechazado gives 4, and anything else
                        // stays 0 and sends nothing.
                        if ((documentoBaseDeDatos.documentoEstadoDIAN == "Procesado Correctamente." || documentoBaseDeDatos.documentoEstadoDIAN == "Procesado Correctamente.") && string.IsNullOrWhiteSpace(documentoBaseDeDatos.documentoEstadoSendGrid))
                        {
                            idEstado = 2;
                        }
                        else if ((documentoBaseDeDatos.documentoEstadoDIAN == "Procesado Correctamente." || documentoBaseDeDatos.documentoEstadoDIAN == "Procesado Correctamente.") && !string.IsNullOrWhiteSpace(documentoBaseDeDatos.documentoEstadoSendGrid))
                        {
                            idEstado = 3;
                        }
                        else if (documentoBaseDeDatos.documentoEstadoDIAN == "Documento Rechazado")
                        {
                            idEstado = 4;
                        }

                        if (idEstado != 0)
                        {
                            // The CUFE is sent as the notes, then the id file is deleted; if
                            // SetDocumento throws, the file survives and the exception ends
                            // processing.
                            ActualizarEstadoDocumento(id, idEstado, documentoBaseDeDatos.documentoCUFE ?? "");
                            File.Delete(archivo);
                        }
                    }
                }
            }
        }


        /// <summary>
        /// Reads the DIAN state, CUFE, SendGrid state and functional verification text of the first
        /// matching row, or returns null when there is none. Single quotes in both values are
        /// doubled before being placed inside the SQL literals.
        /// </summary>
        private DocumentoBaseDeDatos ConsultarEstadoDocumentoDian(string empresaNit, string numeroDocumento, string ambiente)
        {
            EjecutarSelectSql ejecutarSelectSQL = new EjecutarSelectSql();
            string select = "SELECT  documentoEstadoDIAN, documentoCUFE, documentoEstadoSendGrid, documentoEstadoDIANVerificacionFuncional FROM FacturaElectronicaDetalle WHERE empresaIdentificador = '" + empresaNit?.Replace("'", "''") + "' AND documentoNumero='" + numeroDocumento?.Replace("'", "''") + "';";
            string conexion = "";
            // Only the exact text Produccion selects the production connection; Desarrollo, null
            // or any other value falls to the development one.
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
        /// Reports a state to the DMS service with the current local time. The service's reply
        /// string is not inspected, and any failure is written to the console and rethrown to the
        /// caller.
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
