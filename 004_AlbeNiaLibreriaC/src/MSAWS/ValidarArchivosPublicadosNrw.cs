/*
 * Checks the PDFs in each company's processed folder against two databases and copies those whose
 * document is not found into an output folder. IniciarProcesamiento reloads the settings file into
 * ParametrosAEjecutar, then walks the companies for "FEVP". For each PDF not yet in the company's
 * inventory file, it reads the metadata into a dictionary and asks EjecutarConsultaFE whether the
 * state row reads "Procesado Correctamente.". Only then does ArmarYEjecutarConsultas check whether
 * the document table joins to DocumentoEstado. A missing document goes to ValidarRespuesta for
 * copying; a found one is appended to the inventory so later runs skip it.
 */
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.MSAWS.Modelos;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using File = System.IO.File;
using AlbeNia.BaseDatos;

namespace AlbeNia.LibreriaC.MSAWS
{
    /// <summary>
    /// Helpers are created once per instance; ParametrosAEjecutar is the only field replaced after
    /// construction.
    /// </summary>
    public class ValidarArchivosPublicadosNrw
    {
        private readonly ConsultarProcesoNRA ConsultarProcesos;
        private readonly ExtraerMetaData ExtraerMetaData;
        private readonly EjecutarSelectSql EjecutarSelect;
        /// <summary>
        /// Starts empty and keeps its previous content when reading fails, since the catch only
        /// logs.
        /// </summary>
        private List<string> ParametrosAEjecutar;
        private readonly BuscarParametrosIndexacion BuscarParametrosIndexacion;
        public ValidarArchivosPublicadosNrw()
        {
            ConsultarProcesos = new ConsultarProcesoNRA();
            ExtraerMetaData = new ExtraerMetaData();
            EjecutarSelect = new EjecutarSelectSql();
            ParametrosAEjecutar = new List<string>();
            BuscarParametrosIndexacion = new BuscarParametrosIndexacion();
        }
        /// <summary>
        /// These lines are later passed to GetCompanyByCcompanyIdentifier to pick a company's
        /// settings.
        /// </summary>
        public void CargarArchivoConfiguracion()
        {
            try
            {
                ParametrosAEjecutar = LeerArchivos.LeerArchivoALista($"{RutaPrincipal.RutaConfigOConfigMSAWS}ValidarArchivosPublicados.ini").ToList();
            }
            catch (Exception ex)
            {
                EscribirArchivosLogs.EscribirError($"Error en lectura de archivo de configuraciones: {ex.Message}", "ErroresEnvioXMLDIAN");
            }
        }
        /// <summary>
        /// Reloads the settings on every call, so edits to the file take effect on the next run.
        /// </summary>
        public void IniciarProcesamiento()
        {
            CargarArchivoConfiguracion();
            try
            {
                ValidarArchivosDeDirectorioProcesados();
            }
            catch (Exception ex)
            {
                EscribirArchivosLogs.EscribirError($"Error en IniciarProcesamiento consultando empresas: {ex.Message}", "ValidarArchivosPublicadosNRW");
            }
        }
        /// <summary>
        /// Obtiene los datos de los archivos procesados.
        /// </summary>
        private void ValidarArchivosDeDirectorioProcesados()
        {      
            try //Recorre listado de empresas del proceso de validacion
            {
                // Each entry is a string; ConsultarProcesoRetorno turns it into a row read by
                // column index.
                var empresasSeleccionadas = ConsultarProcesos.CargarArchivoParametrosEjecucionProceso("FEVP");
                int consecutivoRevision = 0;
                foreach (var item in empresasSeleccionadas)
                {
                    try
                    {
                        consecutivoRevision++;
                        Console.WriteLine($"{consecutivoRevision} de {empresasSeleccionadas.Count}");
                        // Entries containing "HELPEX " (trailing space included, any case) are
                        // skipped but still counted in the progress line.
                        if (item.Contains("HELPEX ", StringComparison.OrdinalIgnoreCase)) continue;
                        var lineaEmpresaProcesamiento = ConsultarProcesos.ConsultarProcesoRetorno(item);

                        //Obtiene ruta de los archivos procesados
                        var rutaArchivosProcesados = lineaEmpresaProcesamiento[97].ToString();

                        //Obtiene ruta en donde se guardaran los archivos
                        var rutaOutPutGeneral = lineaEmpresaProcesamiento[240].ToString();

                        // Column 31 is used as the folder holding
                        // InventarioArchivosProcesadosNRW.txt, both for reading and for appending.
                        var CompanyDocumentIdentifier = lineaEmpresaProcesamiento[31].ToString();

                        // Work is done only when both folders exist and column 1 prints as "True";
                        // otherwise the company is passed over with no log.
                        if (System.IO.Directory.Exists(rutaArchivosProcesados) && Directory.Exists(rutaOutPutGeneral) && lineaEmpresaProcesamiento[1].ToString() == "True")
                        {
                            Console.WriteLine(item);
                            Console.WriteLine(rutaArchivosProcesados);
                            Console.WriteLine(rutaOutPutGeneral);



                            DirectoryInfo dInfo = new DirectoryInfo(rutaArchivosProcesados);
                            // Only the top folder is searched, not its subfolders.
                            FileInfo[] Files = dInfo.GetFiles("*.pdf");
                            foreach (FileInfo archivoInformacion in Files)
                            {
                                try
                                {
                                    // A file already listed in the inventory is skipped, so each
                                    // PDF is rechecked on every run until it is found once.
                                    if (!ValidarArchivoEnInventario(archivoInformacion.FullName, CompanyDocumentIdentifier))
                                    {
                                        string extension = Path.GetExtension(archivoInformacion.FullName);
                                        // Path.GetExtension keeps case and == compares ordinally,
                                        // so a file ending in ".PDF" is not processed.
                                        if (extension == ".pdf")
                                        {
                                            ArrayList arrayDatosArchivo = ExtraerMetaData.ExtraerMetadata(archivoInformacion.FullName);

                                            // Index 3 is read next, so a null result or fewer than
                                            // four entries skips the file.
                                            if (arrayDatosArchivo == null || (arrayDatosArchivo != null && arrayDatosArchivo.Count < 4))
                                            {
                                                continue;
                                            }
                                            else
                                            {
                                                var datosArchivoDiccionario = ConvertirMetadataADiccionario(arrayDatosArchivo[3].ToString());
                                                // The identifier passes through two lookups before
                                                // the company settings are picked from
                                                // ParametrosAEjecutar.
                                                string empresaNIT = BuscarParametrosIndexacion.SelectParametersCompanyIdentifier(lineaEmpresaProcesamiento, datosArchivoDiccionario);
                                                empresaNIT = BuscarParametrosIndexacion.ValidarArchivoConfiguracionIndexador(empresaNIT);

                                                Companies empresaEncontrada = BuscarParametrosIndexacion.GetCompanyByCcompanyIdentifier(empresaNIT, ParametrosAEjecutar);
                                                if (empresaEncontrada == null)
                                                {
                                                    // This is break, not continue: with no matching
                                                    // company, the rest of this company's PDFs are left
                                                    // for a later run.
                                                    break;
                                                }
                                                // Prefers the full document number and falls back to
                                                // DocumentoNumero when the metadata lacks it.
                                                string documentoNumero = "DocumentoNumeroCompleto";
                                                if (!datosArchivoDiccionario.ContainsKey(documentoNumero))
                                                {
                                                    documentoNumero = "DocumentoNumero";
                                                }

                                                // An absent key throws KeyNotFoundException; the
                                                // per-file catch logs it and the loop goes on to the
                                                // next file.
                                                bool FacturaAceptada = EjecutarConsultaFE(datosArchivoDiccionario[documentoNumero], datosArchivoDiccionario["EmpresaNit"]);

                                                //Consulta en base de datos
                                                if (FacturaAceptada)
                                                {
                                                    // Null when Database is unset;
                                                    // ArmarYEjecutarConsultas then throws before its own
                                                    // try, and the per-file catch logs it.
                                                    string connectionStringDocumento = empresaEncontrada?.Database?.ConnectionString;
                                                    // The standard document type is used as the table
                                                    // name in the second query.
                                                    string keySetting = datosArchivoDiccionario["DocumentoTipoEstandar"];
                                                    bool documentoExiste = ArmarYEjecutarConsultas(connectionStringDocumento, keySetting, datosArchivoDiccionario["DocumentoNumeroCompleto"]);
                                                    // Called whatever the result; it copies only when
                                                    // the document was not found.
                                                    ValidarRespuesta(documentoExiste, archivoInformacion.FullName, rutaOutPutGeneral);
                                                    if (documentoExiste)
                                                    {
                                                        // Each line is "number | full path";
                                                        // ValidarArchivoEnInventario matches on the path by
                                                        // substring.
                                                        var rutaInventario = Path.Combine(CompanyDocumentIdentifier, "InventarioArchivosProcesadosNRW.txt");
                                                        EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacionSA(rutaInventario, datosArchivoDiccionario["DocumentoNumeroCompleto"] + " | " + archivoInformacion.FullName.ToString());
                                                    }
                                                    Console.WriteLine(datosArchivoDiccionario["DocumentoNumeroCompleto"]);
                                                    Console.WriteLine(archivoInformacion.FullName);
                                                    Console.WriteLine(documentoExiste);
                                                }
                                                else
                                                {
                                                    Console.WriteLine(datosArchivoDiccionario["DocumentoNumeroCompleto"]);
                                                    Console.WriteLine(archivoInformacion.FullName);
                                                    Console.WriteLine("Documento Rechazado por la DIAN!");
                                                    Console.WriteLine(FacturaAceptada);
                                                }
                                            }
                                        }
                                    }
                                }
                                catch (Exception exc2)
                                {
                                    // Logging per file lets the remaining PDFs in the folder still
                                    // be processed.
                                    EscribirArchivosLogs.EscribirError("Error Cargando Directorio: " + exc2.Message, "ValidarArchivosPublicadosNRW");
                                }
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        // A failure here stops only the current company; the next one is still
                        // processed.
                        EscribirArchivosLogs.EscribirError("Error Cargando Directorio: " + ex.Message, "ValidarArchivosPublicadosNRW");
                    }
                }

            }
            catch (Exception ex)
            {
                // Reached when loading the company list itself fails.
                EscribirArchivosLogs.EscribirError("Error Cargando Directorio: " + ex.Message, "ValidarArchivosPublicadosNRW");
            }
        }

        /// <summary>
        /// When the document was not found, copies the PDF into the destination folder under the
        /// same file name, overwriting any file already there.
        /// </summary>
        private void ValidarRespuesta(bool documentoExiste, string rutaArchivoOrigen, string rutaArchivoDestino)
        {
            try
            {
                if (!documentoExiste)
                {
                    //Codigo para copiar archivo
                    rutaArchivoDestino = Path.Combine(rutaArchivoDestino, Path.GetFileName(rutaArchivoOrigen));
                    File.Copy(rutaArchivoOrigen, rutaArchivoDestino, true);

                    // The sibling .xml with the same base name is copied too when it exists, so
                    // "F1.pdf" brings "F1.xml" along.
                    rutaArchivoOrigen = Path.ChangeExtension(rutaArchivoOrigen, ".xml");
                    rutaArchivoDestino = Path.ChangeExtension(rutaArchivoDestino, ".xml");
                    if (File.Exists(rutaArchivoOrigen))
                    {
                        File.Copy(rutaArchivoOrigen, rutaArchivoDestino, true);
                    }
                }
            }
            catch (Exception exc)
            {
                // Errors are only written to the console, and the caller carries on whether or not
                // the copy ran.
                var txtErrorAcumulado = exc.Message + " / " + exc.StackTrace;
                Console.WriteLine(txtErrorAcumulado);
            }

        }
        /// <summary>
        /// Returns true when any row for the document has the state exactly "Procesado
        /// Correctamente."; no rows, another state or any exception gives false.
        /// </summary>
        private bool EjecutarConsultaFE(string documentoNumero, string empresaIdentificador)
        {
            bool respuesta = false;
            try
            {
                // Keeps the text before the first '-', so "900123456-7" becomes "900123456".
                empresaIdentificador = empresaIdentificador?.Split('-')?.ElementAtOrDefault(0)?.Replace("-", "")?.Trim();
                empresaIdentificador = BuscarParametrosIndexacion.RemoveCharacteres(empresaIdentificador);
                // Ten or more characters are cut to the first nine, so "9001234567" becomes
                // "900123456"; nine or fewer are kept.
                if (empresaIdentificador.Length >= 10)
                {
                    empresaIdentificador = empresaIdentificador.Substring(0, 9);
                }
                string cadenaConexionFEPrd = GuardarEventosProcesamiento.CadenaConexionFEPrd;
                string consultaSQLFE = "";
                // Single quotes are doubled so the number can sit inside a quoted SQL literal.
                string documentoNumeroSeguro = documentoNumero?.Replace("'", "''");

                // When the identifier fails IsValidString, the query matches on the document
                // number alone, across every company.
                if (empresaIdentificador.IsValidString())
                {
                    consultaSQLFE = $"SELECT documentoEstadoDIAN FROM FacturaElectronicaDetalle WHERE empresaIdentificador = '{empresaIdentificador.Replace("'", "''")}' AND documentoNumero = '{documentoNumeroSeguro}';";
                }
                else
                {
                    consultaSQLFE = $"SELECT documentoEstadoDIAN FROM FacturaElectronicaDetalle WHERE documentoNumero = '{documentoNumeroSeguro}';";
                }

                DataSet dtSet = EjecutarSelect.SeleccionarSelect(consultaSQLFE, cadenaConexionFEPrd);
                // The result table is read by the name "EjecucionSelect".
                foreach (DataRow dataRowActual in dtSet.Tables["EjecucionSelect"].Rows)
                {
                    if (dataRowActual["documentoEstadoDIAN"].ToString().Equals("Procesado Correctamente."))
                    {
                        respuesta = true;
                    }
                }
            }
            catch (Exception ex)
            {
                var txtErrorAcumulado = ex.Message + " / " + ex.StackTrace;
                Console.WriteLine(txtErrorAcumulado);
            }
            return respuesta;
        }

        /// <summary>
        /// Returns true when the document table, joined to DocumentoEstado on the full number,
        /// gives a row in which both numbers are non-empty.
        /// </summary>
        private bool ArmarYEjecutarConsultas(string baseDatosDocumentos, string keySetting, string documentoNumero)
        {
            bool respuesta = false;
            // This runs before the try, so a null connection string throws to the caller instead
            // of returning false. Every "Prueba;" becomes "Produccion;".
            baseDatosDocumentos = baseDatosDocumentos.Replace("Prueba;", "Produccion;");            
            try
            {
                // SeleccionarSelect receives the connection string prefixed with "MySQL|".
                string tipoBd = $"MySQL|{baseDatosDocumentos}";
                // Only letters, digits, '_' and '.' are kept in the table name, so "Factura-Venta"
                // becomes "FacturaVenta".
                string tablaSegura = keySetting == null ? null : new string(keySetting.Where(c => char.IsLetterOrDigit(c) || c == '_' || c == '.').ToArray());
                // Backslashes are doubled first, then single quotes, so the number fits in a MySQL
                // string literal.
                string documentoNumeroSeguro = documentoNumero?.Replace("\\", "\\\\").Replace("'", "''");

                var textoconsultarArmarEventoData = $"SELECT tp.DocumentoNumeroCompleto, DocumentoNumero FROM {tablaSegura} as tp " +
                    $" INNER JOIN DocumentoEstado de on tp.DocumentoNumeroCompleto =  de.DocumentoNumero" +
                    $" WHERE DocumentoNumeroCompleto = '{documentoNumeroSeguro}';";

                var DataSetLineas = EjecutarSelect.SeleccionarSelect(textoconsultarArmarEventoData, tipoBd);

                foreach (DataRow filaActualSeleccionada in DataSetLineas.Tables["EjecucionSelect"].Rows)
                {
                    if (!string.IsNullOrEmpty(filaActualSeleccionada["DocumentoNumeroCompleto"].ToString()) && !string.IsNullOrEmpty(filaActualSeleccionada["DocumentoNumero"].ToString()))
                    {
                        respuesta = true;
                    }
                }                
            }
            catch (Exception ex)
            {
                var txtErrorAcumulado = ex.Message + " / " + ex.StackTrace;
                Console.WriteLine(txtErrorAcumulado);
            }
            return respuesta;
        }

        /// <summary>
        /// Parses metadata text into a map. For example,
        /// "(EmpresaNit:900),(DocumentoNumero:FV1)|_x" is cut at "|_" and split into
        /// "(EmpresaNit:900" and "DocumentoNumero:FV1)", which gives EmpresaNit=900 and
        /// DocumentoNumero=FV1.
        /// </summary>
        private Dictionary<string, string> ConvertirMetadataADiccionario(string metadatos)
        {
            Dictionary<string, string> DiccionarioMetadatos = new Dictionary<string, string>();
            try
            {
                // Text after the first "|_" is dropped; the rest is split on "),(".
                var metadatosSeparados = metadatos.Split(new string[] { "|_" }, StringSplitOptions.None).ElementAtOrDefault(0)?.Trim().Split(new string[] { "),("}, StringSplitOptions.None);
                foreach (string itemSeparar in metadatosSeparados)
                {
                    // The key is the text before the first ':', with '(' removed and trimmed; when
                    // a key repeats, the first value is kept.
                    string keyDiccionario = itemSeparar.Split(':').ElementAtOrDefault(0).Replace("(", "")?.Trim();
                    if (!DiccionarioMetadatos.ContainsKey(keyDiccionario))
                    {
                        // Every "key:" and every parenthesis is removed from the piece, including
                        // any inside the value.
                        string valor = itemSeparar.Replace(keyDiccionario + ":", "").Replace("(", "")?.Trim().Replace(")", "")?.Trim();
                        DiccionarioMetadatos.Add(keyDiccionario, valor);
                    }
                }
            }
            catch (Exception ex)
            {
                // On error, the entries added so far are returned.
                var txtErrorAcumulado = ex.Message + " / " + ex.StackTrace;
                Console.WriteLine(txtErrorAcumulado);
            }
            return DiccionarioMetadatos;
        }
        /// <summary>
        /// Reads the whole inventory on each call; a missing inventory file gives false.
        /// </summary>
        private bool ValidarArchivoEnInventario(string rutaArchivo, string rutaSalida)
        {
            bool respuesta = false;
            rutaSalida = Path.Combine(rutaSalida, "InventarioArchivosProcesadosNRW.txt");
            if (File.Exists(rutaSalida))
            {
                List<string> DatosArchivo = LeerArchivos.LeerArchivoALista(rutaSalida).ToList();
                foreach (string datoActual in DatosArchivo)
                {
                    if (datoActual.Contains(rutaArchivo))
                    {
                        respuesta = true;
                        break;
                    }
                }
            }
            return respuesta;
        }
    }
}
