/*
 * Runs the DMS download flow against the client from AlbeNia.WebServices.DMSWeldetroFE. For each
 * configuration line, IniciarProcesamiento calls ObtenerDocumentos. That method saves each
 * returned document as XML under Temp, reports state 1, archives it under Originales and writes an
 * id file. The id files go to RutaConfigOConfigMSAWS/DMS/{nit}, the same path OperacionesWSDMS
 * builds for its poll. ActualizarEstadoDocumentosEnviados, ConsultarEstadoDocumentoDian and
 * ActualizarEstadoDocumento hold that same poll logic: read the id files, look each document up in
 * FacturaElectronicaDetalle and send a final state.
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
using AlbeNia.WebServices.DMSWeldetroFE;


namespace AlbeNia.LibreriaC.MSAWS
{
    public class OperacionesWSDMSWeldeTro
    {
        /// <summary>
        /// Filled once by the constructor, one ConfiguracionDMS per configuration file line.
        /// </summary>
        private readonly List<ConfiguracionDMS> listaConfiguracion;

        public OperacionesWSDMSWeldeTro(string rutaArchivoConfiguracion)
        {
            if (string.IsNullOrWhiteSpace(rutaArchivoConfiguracion))
            {
                throw new ArgumentException($"Variable {nameof(rutaArchivoConfiguracion)} es nula o vacia");
            }

            if (!File.Exists(rutaArchivoConfiguracion))
            {
                throw new ArgumentException($"Archivo en {nameof(rutaArchivoConfiguracion)} no existe o no contiene un valor valido");
            }

            // An empty file gives an empty list and no work later; a null result raises
            // ArgumentNullException.
            List<string> configuraciones = LeerArchivos.LeerArchivoALista(rutaArchivoConfiguracion);
            if (configuraciones is null)
            {
                throw new ArgumentNullException($"{nameof(configuraciones)} es nula. Posible error al leer el archivo");
            }

            listaConfiguracion = new List<ConfiguracionDMS>(configuraciones.Count);

            try
            {
                // An exception from ConfiguracionDMS for any line leaves the constructor, so a
                // half-built list is never kept.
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
            // Companies are handled in file order; an exception from ObtenerDocumentos stops the
            // loop for the remaining ones.
            foreach (ConfiguracionDMS config in listaConfiguracion)
            {
                ObtenerDocumentos(config.EmpresaNit, config.RutaCarpetaEntrada);
            }
        }


        private void ObtenerDocumentos(string empresaNit, string rutaCarpetaEntrada)
        {
            try
            {
                List<Documento> documentos = new List<Documento>();
                // The client type here comes from the DMSWeldetroFE namespace, and it is disposed
                // right after the fetch.
                using (DMSServiceFacturacionVersion21SoapClient servicio = new DMSServiceFacturacionVersion21SoapClient())
                {
                    documentos.AddRange(servicio.GetDocumentos(empresaNit));
                }
                // Folders are only checked when at least one document came back.
                if (documentos.Count > 0)
                {
                    //crear carpeta con directorios Original y temporal
                    string rutaCarpetaEntradaTemp = Path.Combine(rutaCarpetaEntrada, "Temp");
                    string rutaCarpetaEntradaOriginal = Path.Combine(rutaCarpetaEntrada, "Originales");
                    // This is the same DMS/{nit} path as in OperacionesWSDMS, so both classes
                    // place id files in one folder per company.
                    string rutaCarpetaEntradaIds = Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, Path.Combine("DMS", empresaNit));
                    ProcesarArchivos.ValidarDirectorio(rutaCarpetaEntradaIds);
                    ProcesarArchivos.ValidarDirectorio(rutaCarpetaEntradaTemp);
                    ProcesarArchivos.ValidarDirectorio(rutaCarpetaEntradaOriginal);
                    foreach (Documento documento in documentos)
                    {
                        // Dashes replace colons so the timestamp can sit in a file name; with
                        // prefix FE and Id 42 the Temp file is FE42, a dash, the timestamp and
                        // .xml.
                        string fechaHora = DateTime.Now.ToString("yyyy-MM-dd hh:mm:ss:ms").Replace(":", "-");
                        string rutaArchivoXml = Path.Combine(rutaCarpetaEntradaTemp, $"{documento?.Autorizacion?.Prefijo ?? ""}{documento.Id}-{fechaHora}.xml");
                        EscribirArchivos.EscribirObjetoAXML(documento, rutaArchivoXml);
                        //Se actualiza informacion de PreRadicado

                        if (File.Exists(rutaArchivoXml))
                        {
                            ActualizarEstadoDocumento(documento.Id, 1, "");
                            //mover archivo de temporal a original
                            string rutaArchivoXmlOriginal = Path.Combine(rutaCarpetaEntradaOriginal, Path.GetFileName(rutaArchivoXml));
                            // The id file name has no timestamp, so refetching the same document
                            // rewrites FE42.txt with the same Id.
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
        /// Scans the id folder and maps each document's DIAN result to state 2, 3 or 4. Each file
        /// is deleted once its state is sent, while unmatched or non-final documents keep their
        /// file.
        /// </summary>
        private void ActualizarEstadoDocumentosEnviados(string empresaNit, string ambiente)
        {
            string rutaCarpetaEntradaIds = Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, Path.Combine("DMS", empresaNit));
            ProcesarArchivos.ValidarDirectorio(rutaCarpetaEntradaIds);
            var archivos = Directory.GetFiles(rutaCarpetaEntradaIds);

            foreach (var archivo in archivos)
            {
                // Only the first line is read; a non-integer skips the file, and an empty file
                // makes First throw.
                var textoArchivo = File.ReadAllLines(archivo).First().Trim();
                if (int.TryParse(textoArchivo, out int id))
                {
                    // Splitting on a dash keeps the part before the first one, which for FE42.txt
                    // is FE42, the documentoNumero searched.
                    DocumentoBaseDeDatos documentoBaseDeDatos = ConsultarEstadoDocumentoDian(empresaNit, Path.GetFileNameWithoutExtension(archivo).Split('-')[0], ambiente);
                    if (documentoBaseDeDatos != null)
                    {
                        int idEstado = 0;
                        // Success with a blank SendGrid state gives 2, and success with a SendGrid
                        // state gives 3. Documento Rechazado gives 4, and any other value leaves
                        // 0.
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
                            // The CUFE is sent as the notes, and the file is deleted only after
                            // SetDocumento returns.
                            ActualizarEstadoDocumento(id, idEstado, documentoBaseDeDatos.documentoCUFE ?? "");
                            File.Delete(archivo);
                        }
                    }
                }
            }
        }


        /// <summary>
        /// Returns the first FacturaElectronicaDetalle row for the NIT and document number, or null
        /// when none matches; single quotes are doubled in both values.
        /// </summary>
        private DocumentoBaseDeDatos ConsultarEstadoDocumentoDian(string empresaNit, string numeroDocumento, string ambiente)
        {
            EjecutarSelectSql ejecutarSelectSQL = new EjecutarSelectSql();
            string select = "SELECT  documentoEstadoDIAN, documentoCUFE, documentoEstadoSendGrid, documentoEstadoDIANVerificacionFuncional FROM FacturaElectronicaDetalle WHERE empresaIdentificador = '" + empresaNit?.Replace("'", "''") + "' AND documentoNumero='" + numeroDocumento?.Replace("'", "''") + "';";
            string conexion = "";
            switch (ambiente)
            {
                case "Produccion": conexion = GuardarEventosProcesamiento.CadenaConexionFEPrd; break;
                case "Desarrollo":
                default: conexion = GuardarEventosProcesamiento.CadenaConexionFEPrd; break;
            }
            DataSet dtsEjecucionSelect = ejecutarSelectSQL.SeleccionarSelect(select, conexion);
            var row = dtsEjecucionSelect.Tables["EjecucionSelect"].Rows?.Count > 0 ? dtsEjecucionSelect.Tables["EjecucionSelect"].Rows[0] : null;
            var documento = row == null ? null : new DocumentoBaseDeDatos(row["documentoEstadoDIAN"].ToString() ?? "", row["documentoCUFE"].ToString() ?? "", row["documentoEstadoSendGrid"].ToString() ?? "", row["documentoEstadoDIANVerificacionFuncional"].ToString() ?? "");
            return documento;
        }

        /// <summary>
        /// Sends the state with the current local time through a fresh client. The reply is
        /// ignored, and exceptions are printed and rethrown.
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
