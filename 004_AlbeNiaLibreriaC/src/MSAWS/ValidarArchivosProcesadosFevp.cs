/*
 * Reconciles invoice input files on disk with the FacturaElectronicaDetalle table and runs a set
 * of scheduled database fixes, all switched by a key=value settings list.
 * CargarArchivoConfiguracion fills the two shared fields (settings list and MySQL connection
 * string), and both entry points call it first. IniciarProcesamiento then runs, in fixed order,
 * one-time maintenance, the e-mail error reset, directory validation and the status updates. For
 * each process, directory validation drops newer same-prefix duplicates and skips files already
 * listed in an inventory file. It reads identifiers from each file, checks the table, and copies
 * unresolved files to the process output folder while the pending queue is small enough.
 */
using AlbeNia.BaseDatos;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
namespace AlbeNia.LibreriaC.MSAWS
{
    public class ValidarArchivosProcesadosFevp
    {
        /// <summary>
        /// Looks up the process names and per-process parameter arrays that locate the input,
        /// output and backup folders.
        /// </summary>
        readonly ConsultarProcesoNRA ConsultarProcesos;
        readonly EjecutarDeleteSql EjecutarDelete;
        readonly EjecutarInsertSql EjecutarInsert;
        readonly EjecutarSelectSql EjecutarSelectSQL;

        /// <summary>
        /// Settings read as key=value lines; each switch is read by position, not by key, so the
        /// order of lines in the settings file matters.
        /// </summary>
        List<string> ParametrosAEjecutar;
        /// <summary>
        /// Starts empty so that both entry points stop early unless CargarArchivoConfiguracion
        /// stored a value that passes IsValidString.
        /// </summary>
        string cadenaConexionConfigurada;

        public ValidarArchivosProcesadosFevp()
        {
            ConsultarProcesos = new ConsultarProcesoNRA();
            EjecutarDelete = new EjecutarDeleteSql();
            EjecutarInsert = new EjecutarInsertSql();
            EjecutarSelectSQL = new EjecutarSelectSql();
            ParametrosAEjecutar = new List<string>();
            cadenaConexionConfigurada = "";
        }

        /// <summary>
        /// Reads the caller's file for the connection string and a fixed settings file from the
        /// config folder; a null or under-two-line caller file leaves both fields as they were.
        /// </summary>
        public void CargarArchivoConfiguracion(string rutaArchivoConfiguracion)
        {
            try
            {
                var ParametrosConsultarEjecutar = LeerArchivos.LeerArchivoALista(rutaArchivoConfiguracion);
                if (ParametrosConsultarEjecutar == null || ParametrosConsultarEjecutar?.Count < 2)
                    return;
                // The settings list is assigned before the connection string, so an exception on
                // the next line still leaves the new switches loaded.
                ParametrosAEjecutar = LeerArchivos.LeerArchivoALista(RutaPrincipal.RutaConfigOConfigMSAWS + "ValidarArchivosProcesados.ini");
                // Takes the third line of the caller's file and strips its "CadenaConexion="
                // prefix, e.g. "CadenaConexion=Server=x" becomes "Server=x".
                cadenaConexionConfigurada = ParametrosConsultarEjecutar.ElementAtOrDefault(2).Replace("CadenaConexion=", "");
            }
            catch (Exception ex)
            {
                EscribirArchivosLogs.EscribirError("Error en lectura de archivo de configuraciones: " + ex.Message, "ErroresEnvioXMLDIAN");
            }
        }

        /// <summary>
        /// Steps run in a fixed order: maintenance (index 0), e-mail error reset (index 5),
        /// directory validation (index 1), then status fixes (index 3). Each runs only when the
        /// text after '=' on its line, trimmed, is exactly "true".
        /// </summary>
        public void IniciarProcesamiento(string rutaArchivoConfiguracion)
        {
            CargarArchivoConfiguracion(rutaArchivoConfiguracion);
            // At least five settings lines are required; with exactly five, index 5 yields null
            // through ElementAtOrDefault, so that switch simply reads as off.
            if (!cadenaConexionConfigurada.IsValidString() || ParametrosAEjecutar?.Count == 0 || ParametrosAEjecutar?.Count < 5)
                return;
            try
            {
                if (ParametrosAEjecutar?.ElementAtOrDefault(0)?.Split('=').ElementAtOrDefault(1)?.Trim() == "true")
                    EjecutarMAntenimeintoBD();
                if (ParametrosAEjecutar?.ElementAtOrDefault(5)?.Split('=').ElementAtOrDefault(1)?.Trim() == "true")
                    MarcarArchivosConErrorDeEnvioPorCorreo();
                if (ParametrosAEjecutar?.ElementAtOrDefault(1)?.Split('=').ElementAtOrDefault(1)?.Trim() == "true")
                {
                    // The SQLite process database path comes from its own one-line file; if it is
                    // blank or names no existing file, the default process connection is used
                    // instead.
                    var rutaBdSQLiteProceso = LeerArchivos.LeerArchivoAString(RutaPrincipal.RutaConfigOConfigMSAWS + "RutaSQLiteProcesos.ini");
                    var cadenaConexionSQlite = (string.IsNullOrWhiteSpace(rutaBdSQLiteProceso) || !File.Exists(rutaBdSQLiteProceso))
                        ? RutaPrincipal.ConexionProcesosSQlite
                        : string.Format(RutaPrincipal.CadenaConexionSQlite, rutaBdSQLiteProceso);
                    ValidarArchivosDeDirectorioProcesados(cadenaConexionSQlite, "FEVP_");
                }
                if (ParametrosAEjecutar?.ElementAtOrDefault(3)?.Split('=').ElementAtOrDefault(1)?.Trim() == "true")
                    MarcarDocumentosPendientesEnvio();
            }
            catch (Exception ex1)
            {
                EscribirArchivosLogs.EscribirError("Error en IniciarProcesamiento consultando empresas: " + ex1.Message, "ValidarArchivosProcesadosFEVP");
            }
        }

        /// <summary>
        /// Same directory validation as IniciarProcesamiento, but switched by index 8, with the
        /// SQLite path taken directly from index 9 and log names prefixed "FEVPMapeo_".
        /// </summary>
        public void IniciarProcesamientoMapeo(string rutaArchivoConfiguracion)
        {
            CargarArchivoConfiguracion(rutaArchivoConfiguracion);
            if (!cadenaConexionConfigurada.IsValidString() || ParametrosAEjecutar?.Count == 0 || ParametrosAEjecutar?.Count < 5)
                return;
            try
            {
                if(ParametrosAEjecutar?.ElementAtOrDefault(8)?.Split('=').ElementAtOrDefault(1)?.Trim() == "true")
                {
                    var rutaBdSQLiteProceso = ParametrosAEjecutar?.ElementAtOrDefault(9)?.Split('=').ElementAtOrDefault(1)?.Trim();
                    var cadenaConexionSQlite = (string.IsNullOrWhiteSpace(rutaBdSQLiteProceso) || !File.Exists(rutaBdSQLiteProceso))
                        ? RutaPrincipal.ConexionProcesosSQlite
                        : string.Format(RutaPrincipal.CadenaConexionSQlite, rutaBdSQLiteProceso);
                    ValidarArchivosDeDirectorioProcesados(cadenaConexionSQlite, "FEVPMapeo_");                    
                }                
            }
            catch (Exception ex1)
            {
                EscribirArchivosLogs.EscribirError("Error en IniciarProcesamiento consultando empresas: " + ex1.Message, "ValidarArchivosProcesadosFEVPMapeo");
            }
        }


        /// <summary>
        /// Rows touched in the last 7 days that have send parameters and a mail status starting
        /// with the given adapter message get that status cleared, are set back to 'Pendiente
        /// Envio' and have their verification text emptied.
        /// </summary>
        void MarcarArchivosConErrorDeEnvioPorCorreo()
        {
            try
            {
                var query = "UPDATE `AlbeNia_FacturaElectronica`.`FacturaElectronicaDetalle` "
                    + "SET `documentoEstadoSendGrid` = NULL, documentoEstadoDIAN = 'Pendiente Envio', "
                    + "documentoEstadoDIANVerificacionFuncional = ''"
                    + "WHERE ultimoAcceso >=  SUBDATE(CURDATE(), 7) and documentoParametrosEnvio != '' and documentoEstadoSendGrid like 'Procesado Adaptador:  No se encontró o pudo leer XML.%'; ";

                // The UPDATE goes through the insert helper; its result is not checked here.
                EjecutarInsert.SeleccionarInsert(query, cadenaConexionConfigurada);
                Console.WriteLine(query);
            }
            catch (Exception ex)
            {
                EscribirArchivosLogs.EscribirError("Error en IniciarProcesamiento consultando empresas: " + ex.Message, "ValidarArchivosProcesadosFEVP");
            }
        }

        /// <summary>
        /// Runs several independent UPDATEs in sequence, each limited by ultimoAcceso, and prints
        /// every statement and helper result; an exception stops the remaining statements and is
        /// logged once.
        /// </summary>
        void MarcarDocumentosPendientesEnvio()
        {
            try
            {
                // Rows with documentoEstado '4' and no verification text from the last day become
                // 'Documento Rechazado' with a PDF error message, stamped with the local current
                // time.
                var query = "update AlbeNia_FacturaElectronica.FacturaElectronicaDetalle set  documentoEstadoDIAN = 'Documento Rechazado', documentoEstadoDIANVerificacionFuncional = 'Error en generación de PDF.' " +
                    $",documentoFechaEnvioDIAN = '{string.Format("{0:yyyy-MM-dd HH:mm:ss}", DateTime.Now)}' where documentoEstado = '4' and (documentoEstadoDIANVerificacionFuncional = '' or documentoEstadoDIANVerificacionFuncional IS NULL) and ultimoAcceso  >= SUBDATE(CURDATE(), 1);";
                var result = EjecutarInsert.SeleccionarInsert(query, cadenaConexionConfigurada);
                Console.WriteLine(query);
                Console.WriteLine(result);


                // Rows carrying the generic retry error, excluding configurations starting with
                // 'NRA API', go back to 'Pendiente Envio' with the verification text set to null
                // so they are picked up again.
                query = $"update  AlbeNia_FacturaElectronica.FacturaElectronicaDetalle set documentoEstadoDIAN = 'Pendiente Envio', documentoFechaEnvioDIAN = '{string.Format("{0:yyyy-MM-dd HH:mm:ss}", DateTime.Now)}', documentoEstadoDIANVerificacionFuncional = null where documentoParametrosEnvio <> '' and  documentoEstadoDIANVerificacionFuncional = " +
                    "'Ha ocurrido un error. Por favor inténtentelo de nuevo.' and documentoConfiguracionProcesamiento not like 'NRA API%' and ultimoAcceso  >= SUBDATE(CURDATE(), 1);";
                result = EjecutarInsert.SeleccionarInsert(query, cadenaConexionConfigurada);
                Console.WriteLine(query);
                Console.WriteLine(result);
                
                query = "UPDATE  AlbeNia_FacturaElectronica.FacturaElectronicaDetalle set documentoCUFE = documentoCUFE where " +
                    "documentoEstadoDIANVerificacionFuncional = 'Regla: 90, Rechazo: Documento procesado anteriormente.' AND ultimoAcceso > SUBDATE(CURDATE(), 2) AND documentoCUFE != documentoCUFE " +
                    "AND documentoEstadoDIAN in ('Procesado Correctamente.','Documento Rechazado');";
                result = EjecutarInsert.SeleccionarInsert(query, cadenaConexionConfigurada);
                Console.WriteLine(query);
                Console.WriteLine(result);

                // Rows whose documentoTipo is outside the listed codes are rejected, limited to
                // the last 24 hours by date_add rather than by calendar days as in the other
                // statements.
                query = $"update  AlbeNia_FacturaElectronica.FacturaElectronicaDetalle set documentoEstadoDIAN = 'Documento Rechazado', documentoFechaEnvioDIAN = '{string.Format("{0:yyyy-MM-dd HH:mm:ss}", DateTime.Now)}', documentoEstadoDIANVerificacionFuncional = 'Tipo de Documento no es valido. Por favor revise la información enviada.' where documentoParametrosEnvio <> '' and  documentoTipo not in ('01','02','03','91','92','05','95') and ultimoAcceso >= date_add(NOW(), INTERVAL -1 DAY) and documentoConfiguracionProcesamiento not like 'NRA API%'; ";
                result = EjecutarInsert.SeleccionarInsert(query, cadenaConexionConfigurada);
                Console.WriteLine(query);
                Console.WriteLine(result);

                // Rows without a document number are rejected unless already in one of the two
                // final states; this statement has no date limit and also refreshes ultimoAcceso.
                query = "UPDATE  AlbeNia_FacturaElectronica.FacturaElectronicaDetalle SET documentoEstadoDIAN='Documento Rechazado', " +
                    $"documentoEstadoDIANVerificacionFuncional='Archivo enviado no tiene numero de documento valido', documentoFechaEnvioDIAN='{string.Format("{0:yyyy-MM-dd HH:mm:ss}", DateTime.Now)}', ultimoAcceso='{string.Format("{0:yyyy-MM-dd HH:mm:ss}", DateTime.Now)}' " +
                    "WHERE (documentoNumero IS NULL OR documentoNumero = '') AND documentoParametrosEnvio!='' AND documentoEstadoDIAN !='Procesado Correctamente.' AND documentoEstadoDIAN !='Documento Rechazado';";
                result = EjecutarInsert.SeleccionarInsert(query, cadenaConexionConfigurada);
                Console.WriteLine(query);
                Console.WriteLine(result);
            }
            catch (Exception ex)
            {
                EscribirArchivosLogs.EscribirError("Error en IniciarProcesamiento consultando empresas: " + ex.Message, "ValidarArchivosProcesadosFEVP");
            }

        }
        /// <summary>
        /// Maintenance runs once: it needs the maintenance script in the config folder and no
        /// marker file in the log directory, and the marker is created after the loop even if a
        /// statement failed.
        /// </summary>
        private void EjecutarMAntenimeintoBD()
        {
            var rutaLog = LeerArchivos.LeerArchivoAString(Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, "RutaLog.ini"));
            var rutaEjecutarMantenimiento = Path.Combine(rutaLog, "EjecutarMantenimeintoCompleto.txt");
            if (!File.Exists(rutaEjecutarMantenimiento) && File.Exists(RutaPrincipal.RutaConfigOConfigMSAWS + "MySQL_Mantenimiento.ini"))
            {
                try
                {
                    var queryString = LeerArchivos.LeerArchivoALista(RutaPrincipal.RutaConfigOConfigMSAWS + "MySQL_Mantenimiento.ini");
                    foreach (var query in queryString)
                    {
                        // Blank lines and lines starting with "--" are skipped; every other line
                        // is sent as a whole statement, so one statement may not span lines.
                        if (query.Trim().StartsWith("--") || query?.Trim() == "" || query?.Trim() == null) continue;
                        Console.WriteLine(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss:ff"));
                        Console.WriteLine(query);
                        var result = EjecutarDelete.SeleccionarDelete(query, cadenaConexionConfigurada);
                        Console.WriteLine(result);
                    }
                }
                catch (Exception ex)
                {
                    EscribirArchivosLogs.EscribirError("Error en IniciarProcesamiento consultando empresas: " + ex.Message, "ValidarArchivosProcesadosFEVP");
                }
                // Creating this marker file is what prevents the next run from executing the
                // script again until the file is removed.
                File.Create(rutaEjecutarMantenimiento);
            }
        }

        /// <summary>
        /// For each process name returned for "FEVP", loads its parameter array and scans the input
        /// folder. An exception in one process is logged and the loop moves to the next process.
        /// </summary>
        private void ValidarArchivosDeDirectorioProcesados(string seleccionarBDProcesos, string tipo)
        {
            try
            {
                var ListadoRutaArchivoEnvioFEVP = ConsultarProcesos.CargarArchivoParametrosEjecucionProceso("FEVP", seleccionarBDProcesos);
                var numero = 0;
                var EscribirLogsServicioAdi = new AlbeNia.Libreria.EscribirArchivosLogs();
                foreach (var ruta in ListadoRutaArchivoEnvioFEVP)
                {
                    // An empty log entry is written under a name built from the tipo prefix plus
                    // the process name without spaces; the same name is reused below to delete a
                    // .txt file in the log directory.
                    EscribirLogsServicioAdi.EscribirError("", tipo + ruta.Replace(" ", ""));
                    try
                    {
                        numero += 1;
                        Console.WriteLine(numero.ToString() + " de " + ListadoRutaArchivoEnvioFEVP.Count.ToString());
                        var parametros = ConsultarProcesos.ConsultarProcesoRetorno(ruta, seleccionarBDProcesos);
                        // Fixed positions in the parameter array: 96 is the folder scanned, 30
                        // receives copies, 31 holds the inventory file.
                        var directorioEntrada = parametros[96].ToString();
                        var directorioSalida = parametros[30].ToString();
                        var rutaSalidaBackup = parametros[31].ToString();
                        // If either folder is missing the process is skipped, but its .txt file
                        // under the log directory is still deleted, as at the end of the loop.
                        if (!Directory.Exists(directorioEntrada) || !Directory.Exists(directorioSalida))
                        {
                            var rutaLogErrores = LeerArchivos.LeerArchivoAString(RutaPrincipal.RutaConfigOConfigMSAWS + "RutaLog.ini");
                            var rutaErrores = Path.Combine(rutaLogErrores, tipo + ruta.Replace(" ", "") + ".txt");
                            MoverYEliminarArchivos.EliminarArchivo(rutaErrores);
                            continue;
                        }
                        Console.WriteLine(ruta);
                        Console.WriteLine(directorioEntrada);
                        Console.WriteLine(directorioSalida);
                        // Scanning goes through RemoveDuplicates, which also deletes the dropped
                        // files from disk before any of them is checked.
                        var directorio = RemoveDuplicates(directorioEntrada);
                        foreach (FileInfo fi in directorio)
                        {
                            try
                            {
                                // Significa que no lo ha procesado
                                if (!ValidarArchivoEnInventario(fi.FullName, rutaSalidaBackup))
                                {
                                    var empresaIdentificador = "";
                                    var documentoNumero = "";
                                    var documentoFecha = "";

                                    Console.WriteLine(fi.FullName);
                                    BuscarParametrosEnENR(ref empresaIdentificador, ref documentoNumero, ref documentoFecha, fi);
                                    Console.WriteLine(empresaIdentificador + " - " + documentoNumero);
                                    // When the number or identifier is missing, the result is
                                    // forced to true, so such files are written to the inventory
                                    // and never retried.
                                    var documentoEncontrado = BuscarArchivoEnBD(empresaIdentificador, documentoNumero);

                                    if (string.IsNullOrEmpty(empresaIdentificador) || string.IsNullOrEmpty(documentoNumero))
                                        documentoEncontrado = true;
                                    // Agregar archivo al inventario para evitar procesar nuevamente
                                    if (documentoEncontrado)
                                    {
                                        // Each line appended reads "number | full path";
                                        // ValidarArchivoEnInventario later finds the file by
                                        // substring match on the path.
                                        var Inventario = Path.Combine(rutaSalidaBackup, "InventarioArchivosProcesados.txt");
                                        EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacionSA(Inventario, documentoNumero + " | " + fi.FullName.ToString());
                                    }
                                    if (!documentoEncontrado)
                                    {
                                        // The queue check only queries when the date check passed;
                                        // a false date result short-circuits to false without
                                        // touching the database.
                                        documentoEncontrado = ValidarFechaDocumento(documentoFecha);
                                        documentoEncontrado = ValidarColaDeProcesamiento(documentoEncontrado);
                                        if (documentoEncontrado)
                                        {
                                            // Copies to the output folder, passed into
                                            // ProcesarRespuestaBD as its directorioEntrada
                                            // parameter.
                                            ProcesarRespuestaBD(directorioSalida, fi);
                                        }
                                    }
                                }
                            }
                            catch (Exception ex)
                            {
                                EscribirArchivosLogs.EscribirError(ex.Message, "ValidarArchivosProcesadosFEVP");
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        EscribirArchivosLogs.EscribirError(ex.Message, "ValidarArchivosProcesadosFEVP");
                    }
                    var rutaLog = LeerArchivos.LeerArchivoAString(RutaPrincipal.RutaConfigOConfigMSAWS + "RutaLog.ini");
                    var rutaErrore = Path.Combine(rutaLog, tipo + ruta.Replace(" ", "") + ".txt");
                    MoverYEliminarArchivos.EliminarArchivo(rutaErrore);
                }
            }
            catch (Exception ex)
            {
                EscribirArchivosLogs.EscribirError(ex.Message, "ValidarArchivosProcesadosFEVP");
            }

        }

        /// <summary>
        /// Creates the target folder if needed, then copies the file with overwrite. If a sibling
        /// named with "_Validado" before the extension exists (F001.txt → F001_Validado.txt), the
        /// source is deleted instead and nothing is copied, though the message still prints.
        /// </summary>
        private void ProcesarRespuestaBD(string directorioEntrada, FileInfo fi)
        {
            if (!Directory.Exists(directorioEntrada))
            {
                Directory.CreateDirectory(directorioEntrada);
            }
            var extensionArchivo = Path.GetExtension(fi.FullName);
            if (File.Exists(fi.FullName.Replace(extensionArchivo, "_Validado" + extensionArchivo)))
            {
                File.Delete(fi.FullName);
            }
            if (File.Exists(fi.FullName))
            {
                File.Copy(fi.FullName, Path.Combine(directorioEntrada, fi.Name), true);
            }
            Console.WriteLine("Archivo Copiado: " + fi.FullName + " / " + Path.Combine(directorioEntrada, fi.Name));
        }

        /// <summary>
        /// Defaults to true, and stays true on an exception or when the cleaned text is not an
        /// integer. Only a numeric value below 20210101 gives false; for instance a converted
        /// "2020-12-31" cleans to 20201231 and returns false.
        /// </summary>
        private bool ValidarFechaDocumento(string documentoFecha)
        {
            var encontradoEnBd = true;
            try
            {
                var convertirFecha = new ConvertirFechas();
                documentoFecha = convertirFecha.ConvertirFechaAFormatoAlbeNia(documentoFecha.Trim(), false);
                documentoFecha = documentoFecha.Replace(",", "").Replace(".", "").Replace("-", "");
                if (int.TryParse(documentoFecha, out int fechaCalculada))
                    if (fechaCalculada < 20210101)
                    {
                        encontradoEnBd = false;
                        Console.WriteLine("Documento Reimpreso de la version anterior");
                    }
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
            }
            return encontradoEnBd;
        }

        /// <summary>
        /// Returns true only if a matching row is in 'Documento Rechazado' or 'Procesado
        /// Correctamente.'; rows in any other state, or no rows, give false, which lets the file be
        /// queued again.
        /// </summary>
        private bool BuscarArchivoEnBD(string empresaIdentificador, string documentoNumeroConsultar)
        {
            bool encontradoEnBd = false;
            // Both values must pass IsValidString, otherwise no query is made and the result is
            // false.
            if (documentoNumeroConsultar.IsValidString() && empresaIdentificador.IsValidString())
            {
                var queryBusqueda = @"SELECT  documentoNumero, empresaIdentificador,documentoEstadoDIAN, ultimoAcceso, documentoFechaEnvioDIAN FROM AlbeNia_FacturaElectronica.FacturaElectronicaDetalle where empresaIdentificador = '" + EscaparValorSql(empresaIdentificador) + "' and documentoNumero = '" + EscaparValorSql(documentoNumeroConsultar) + "';";
                var dsResultadoSelect = EjecutarSelectSQL.SeleccionarSelect(queryBusqueda, cadenaConexionConfigurada);
                foreach (System.Data.DataRow row in dsResultadoSelect.Tables["EjecucionSelect"].Rows)
                {
                    Console.WriteLine(empresaIdentificador + " - " + documentoNumeroConsultar + " - Documento Encontrado.");
                    if (row["documentoEstadoDIAN"].ToString() == "Documento Rechazado" ||
                        row["documentoEstadoDIAN"].ToString() == "Procesado Correctamente.")
                    {
                        encontradoEnBd = true;
                        Console.WriteLine(empresaIdentificador + " - " + documentoNumeroConsultar + " - " + row["documentoEstadoDIAN"].ToString());
                    }
                }
            }
            return encontradoEnBd;
        }

        /// <summary>
        /// Doubles backslashes and single quotes for use inside a quoted SQL literal, e.g. O'B\
        /// becomes O''B\\; null yields null.
        /// </summary>
        private static string EscaparValorSql(string valor)
        {
            return valor?.Replace("\\", "\\\\").Replace("'", "''");
        }

        /// <summary>
        /// Fills the three ref values by scanning the file's lines from a start marker; values
        /// already held in the ref arguments count toward the stop condition.
        /// </summary>
        private void BuscarParametrosEnENR(ref string empresaIdentificador, ref string documentoNumeroConsultar, ref string documentoFecha, FileInfo fi)
        {
            var listaArchivoOriginal = LeerArchivos.LeerArchivoALista(fi.FullName);
            var Inicio = 0;
            var Entidad = "@FAJ21";
            try
            {
                Inicio = listaArchivoOriginal.Select(x => x.Trim()).ToList().IndexOf("InIcIo");
                if (Inicio < 0)
                    Inicio = listaArchivoOriginal.Select(x => x.Trim()).ToList().IndexOf("Inicio");
                if (Inicio < 0)
                    Inicio = 0;
            }
            catch (Exception)
            {
                Inicio = 0;
            }

            while (Inicio <= listaArchivoOriginal.Count - 1)
            {
                var linea = listaArchivoOriginal.ElementAtOrDefault(Inicio).Trim() ?? "";
                if (linea == null)
                {
                    Inicio += 1; continue;
                }
                // A @FAD12 line whose value, without hyphens, is 05 or 95 switches the identifier
                // tag to @FAK21; this only affects lines read after it.
                if (linea.StartsWith("@FAD12") && (linea?.Replace("@FAD12", "")?.Trim()?.Replace("-", "") == "05" || linea?.Replace("@FAD12", "")?.Trim()?.Replace("-", "") == "95"))
                {
                    Entidad = "@FAK21";
                }
                if (linea.StartsWith("@FAD05"))
                {
                    documentoNumeroConsultar = linea?.Replace("@FAD05", "")?.Trim()?.Replace("-", "");
                }
                if (linea.StartsWith(Entidad))
                {
                    // Commas and dots are removed and anything from the first hyphen on is
                    // dropped, e.g. "@FAJ21 12.345-6" gives "12345".
                    empresaIdentificador = linea?.Replace(Entidad, "")?.Replace(",", "")?.Replace(".", "")?.Trim();
                    if (empresaIdentificador != null && empresaIdentificador.Contains("-"))
                        empresaIdentificador = empresaIdentificador.Split('-').ElementAtOrDefault(0)?.Trim();
                }
                if (linea.StartsWith("@FAD09"))
                {
                    // The date is kept untrimmed here; ValidarFechaDocumento trims it before
                    // conversion.
                    documentoFecha = linea.Replace("@FAD09", "");
                }
                // Scanning stops as soon as all three values are valid; otherwise it runs to the
                // end, leaving missing values unchanged.
                if (documentoNumeroConsultar.IsValidString() && empresaIdentificador.IsValidString() && documentoFecha.IsValidString())
                {
                    return;
                }
                Inicio += 1;
            }
        }

        /// <summary>
        /// Lists every file under the folder recursively, oldest first by last write time. For each
        /// name without extension, any other file whose name starts with it (ignoring case) is
        /// removed from the list and deleted, e.g. F001_Validado.xml goes when F001.xml exists.
        /// Files with identical base names but different extensions are both kept.
        /// </summary>
        List<FileInfo> RemoveDuplicates(string processedFolder)
        {

            DirectoryInfo info = new DirectoryInfo(processedFolder);
            FileInfo[] files = info.GetFiles("*", SearchOption.AllDirectories);
            Array.Sort(files, (x, y) => Comparer<DateTime>.Default.Compare(x.LastWriteTime, y.LastWriteTime));
            var result = files.ToList();
            List<FileInfo> itemsToRemove = new List<FileInfo>();

            int i = 0;

            for (; i < result.Count; i++)
            {
                String name = Path.GetFileNameWithoutExtension(result.ElementAtOrDefault(i).Name);

                for (int j = 0; j < result.Count; j++)
                {
                    string name2 = Path.GetFileNameWithoutExtension(result.ElementAtOrDefault(j).Name);

                    if (name2 != name && name2.StartsWith(name, StringComparison.OrdinalIgnoreCase))
                    {
                        itemsToRemove.Add(result.ElementAtOrDefault(j));
                        // Removing at j shifts later items down, so j is decremented to test the
                        // item that moved into that slot.
                        result.RemoveAt(j);
                        j--;
                    }
                }
            }

            foreach (FileInfo fileToRemove in itemsToRemove)
            {
                try
                {
                    // A deletion failure is only printed; the file has already been left out of
                    // the returned list.
                    File.Delete(fileToRemove.FullName);
                }
                catch (Exception ex)
                {
                    Console.WriteLine(ex.Message);
                }
            }
            return result;
        }
        /// <summary>
        /// Returns true only when called with true and the count of pending, null or empty-state
        /// rows from the last 7 days, excluding one fixed identifier, is at or below the limit.
        /// With the default 100, a count of 100 passes and 101 does not.
        /// </summary>
        private bool ValidarColaDeProcesamiento(bool documentoEncontrado)
        {
            var cantidadDocumentosEnCola = false;
            long limiteCantidadDocumentosEnCola;
            try
            {
                var limite = ParametrosAEjecutar?.ElementAtOrDefault(6)?.Split('=').ElementAtOrDefault(1)?.Trim();
                // The limit comes from settings index 6 after '='; a missing or non-numeric value
                // falls back to 100.
                limiteCantidadDocumentosEnCola = long.TryParse(limite, out long result) ? result : 100;
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
                limiteCantidadDocumentosEnCola = 100;
            }

            if (documentoEncontrado)
            {
                var queryBusqueda = @"SELECT COUNT(documentoNumero) as cantidadDocumentoEnCola FROM AlbeNia_FacturaElectronica.FacturaElectronicaDetalle WHERE (documentoEstadoDIAN = 'Pendiente Envio' OR documentoEstadoDIAN IS NULL OR documentoEstadoDIAN = '') AND empresaIdentificador <> '800186960' AND ultimoAcceso >= SUBDATE(CURDATE(), 7);";
                var dsResultadoSelect = EjecutarSelectSQL.SeleccionarSelect(queryBusqueda, cadenaConexionConfigurada);
                foreach (System.Data.DataRow row in dsResultadoSelect.Tables["EjecucionSelect"].Rows)
                {
                    if (Convert.ToInt64(row["cantidadDocumentoEnCola"]) <= limiteCantidadDocumentosEnCola)
                    {
                        cantidadDocumentosEnCola = true;
                    }
                    Console.WriteLine("Archivos en cola: " + row["cantidadDocumentoEnCola"]?.ToString());
                }
            }
            return cantidadDocumentosEnCola;
        }

        /// <summary>
        /// Looks for the inventory file in the backup folder; a missing file means not processed.
        /// Matching is by substring, so the "number | path" lines written during validation are
        /// found by path alone.
        /// </summary>
        private bool ValidarArchivoEnInventario(string rutaArchivo, string rutaSalida)
        {
            var archivoExiste = false;
            rutaSalida = Path.Combine(rutaSalida, "InventarioArchivosProcesados.txt");
            if (File.Exists(rutaSalida))
            {
                var listadoArchivos = LeerArchivos.LeerArchivoALista(rutaSalida);
                archivoExiste = listadoArchivos.Any(x => x.Contains(rutaArchivo));
            }
            return archivoExiste;
        }
    }
}
