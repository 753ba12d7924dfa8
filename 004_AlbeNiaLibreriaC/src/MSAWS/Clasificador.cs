/*
 * Sorts and registers companies using the JSON configuration stored at rutaConfiguracion, which
 * each public method reads again on every call. IniciarProceso moves the files in each NIT
 * subfolder of an entry's RutaBase into that entry's RutaDestino. IniciarProcesoNilo reads files
 * under the RutaBase of entries that have an ERPId, finds new NITs in their text, and writes those
 * NITs back into the same JSON file, which IniciarProceso also reads. RegistroDeResoluciones goes
 * through the folders under the RutaBase of entries without an ERPId and adds two fixed resolution
 * rows to the configuration database for each company folder that lacks them. Errors for a single
 * file or folder go to ProcesarEventos, and the loops then continue.
 */
using AlbeNia.BaseDatos;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.MSAWS.Modelos;
using AlbeNia.LibreriaC.Modelos.TablasBaseDatos;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Text.Json;

namespace AlbeNia.LibreriaC.MSAWS
{
    /// <summary>
    /// Clase que gestiona la clasificación de los archivos recibidos por nit en las carpetas de destino.
    /// </summary>
    public class Clasificador
    {
        /// <summary>
        /// The JSON file that all three public methods read; IniciarProcesoNilo is the only one
        /// that rewrites it.
        /// </summary>
        private readonly string rutaConfiguracion;
        /// <summary>
        /// Records errors for one file or folder, so the loops go on with the next item.
        /// </summary>
        private readonly ProcesarEventos procesarEventos;
        /// <summary>
        /// Runs the inserts in RegistroAutomaticoDeResoluciones.
        /// </summary>
        private readonly EjecutarInsertSql EjecutarInsertSQL;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="rutaConfiguracion">Ruta del archivo de configuración en disco</param>
        public Clasificador(string rutaConfiguracion)
        {
            this.rutaConfiguracion = rutaConfiguracion;
            procesarEventos = new ProcesarEventos();
            EjecutarInsertSQL = new EjecutarInsertSql();
        }

        /// <summary>
        /// Metodo que inicia el procesamiento y realiza la copia en las carpetas de destino de los archivos enviados en el nodo de origen.
        /// </summary>
        public void IniciarProceso()
        {
            // If the configuration file is missing, the method returns without doing anything and
            // without throwing.
            if (File.Exists(rutaConfiguracion) == false)
            {
                return;
            }

            string contenidoArchivo = File.ReadAllText(rutaConfiguracion);
            // Malformed JSON makes Deserialize throw, and nothing in this method catches it, so
            // the error reaches the caller.
            ConfiguracionClasificador buscarRutasEnJson = JsonSerializer.Deserialize<ConfiguracionClasificador>(contenidoArchivo);

            foreach (var rutas in buscarRutasEnJson.Configuraciones)
            {
                // Directory.Exists returns false for a null path, so a null entry or a missing
                // RutaBase is skipped.
                if (Directory.Exists(rutas?.RutaBase) == false)
                {
                    continue;
                }

                // The destination folder is not created here; it must already exist.
                if (Directory.Exists(rutas?.RutaDestino) == false)
                {
                    continue;
                }

                foreach (string nitCopia in rutas?.Nits)
                {
                    // Each NIT in the list names a subfolder directly under RutaBase.
                    var rutaNitACopiar = Path.Combine(rutas?.RutaBase, nitCopia);

                    if (Directory.Exists(rutaNitACopiar) == false)
                    {
                        continue;
                    }

                    // AllDirectories flattens nested folders: RutaBase/900/sub/a.xml ends up as
                    // RutaDestino/a.xml.
                    var archivosEncontrados = Directory.GetFiles(rutaNitACopiar, "*", SearchOption.AllDirectories);

                    foreach (var archivo in archivosEncontrados)
                    {
                        var nombreBase = Path.GetFileNameWithoutExtension(archivo);
                        var extension = Path.GetExtension(archivo);
                        var rutaDestino = Path.Combine(rutas?.RutaDestino, nombreBase + extension);

                        try
                        {
                            // On a name clash the copy gets a suffix with the local time: a.xml
                            // becomes a_yyyyMMddHHmmss.xml. Two clashes within the same second
                            // resolve to the same name, and the overwrite flag then replaces the
                            // earlier copy.
                            if (File.Exists(rutaDestino))
                            {
                                rutaDestino = Path.Combine(rutas?.RutaDestino, $"{nombreBase}_{DateTime.Now:yyyyMMddHHmmss}{extension}");
                            }

                            File.Copy(archivo, rutaDestino, true);

                            // The source is deleted only when the destination exists, so a failed
                            // copy leaves the original for the next run.
                            if (File.Exists(rutaDestino))
                            {
                                File.Delete(archivo);
                            }
                        }
                        catch (Exception ex)
                        {
                            // The error is recorded against the source file path; the other files
                            // are still processed.
                            procesarEventos.ProcesarEventos(RutaPrincipal.EventoError, archivo, "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
                        }
                    }
                }
            }
        }

        public void IniciarProcesoNilo()
        {
            if (File.Exists(rutaConfiguracion) == false)
            {
                return;
            }

            string archivo = File.ReadAllText(rutaConfiguracion);
            ConfiguracionClasificador buscarRutasEnJson = JsonSerializer.Deserialize<ConfiguracionClasificador>(archivo);

            // Only entries with an ERPId take part; entries without one are used by
            // RegistroDeResoluciones.
            foreach (var rutas in buscarRutasEnJson.Configuraciones.Where(x => x.ERPId != null))
            {
                if (Directory.Exists(rutas?.RutaBase) == false)
                {
                    continue;
                }

                if (Directory.Exists(rutas?.RutaDestino) == false)
                {
                    continue;
                }

                string directorioActual = rutas?.RutaBase;
                var archivosEncontrados = Directory.GetFiles(directorioActual, "*", SearchOption.AllDirectories);
                foreach (var acrchivoActual in archivosEncontrados)
                {
                    try
                    {
                        string erpId = "";
                        string empresaOblogadoANomina = "";

                        // A marker counts only at the start of a line, and the rest of the line is
                        // trimmed: "@ERPID  X " gives "X".
                        var listaTextos = LeerArchivos.LeerArchivoALista(acrchivoActual);
                        foreach (var lTexto in listaTextos)
                        {
                            if (lTexto.StartsWith("@ERPID"))
                            {
                                erpId = lTexto.Replace("@ERPID", "").Trim();
                            }
                            if (lTexto.StartsWith("@NIE033"))
                            {
                                empresaOblogadoANomina = lTexto.Replace("@NIE033", "").Trim();
                            }

                            // The scan stops once both values pass IsValidString. Until then, a
                            // later line with the same marker replaces the earlier value.
                            if (erpId.IsValidString() && empresaOblogadoANomina.IsValidString())
                            {
                                break;
                            }
                        }

                        // The file is used only when its ERPID equals this entry's ERPId exactly.
                        // A file with another ERPID is handled in the loop for the matching entry,
                        // if that entry lists the same RutaBase.
                        if (empresaOblogadoANomina.IsValidString() && erpId == rutas?.ERPId)
                        {
                            var NitExiste = false;

                            // Every configuration that shares the ERPId gets the NIT, not only the
                            // current one. Despite its name, NitExiste becomes true when at least
                            // one list actually gained the NIT.
                            for (int i = 0; i < buscarRutasEnJson.Configuraciones.Length; i++)
                            {
                                if (buscarRutasEnJson.Configuraciones[i].ERPId == erpId && !buscarRutasEnJson.Configuraciones[i].Nits.Any(x => x == empresaOblogadoANomina))
                                {
                                    // The list is changed in memory, so later files in this run
                                    // with the same NIT add nothing and do not trigger another
                                    // rewrite.
                                    buscarRutasEnJson.Configuraciones[i].Nits.Add(empresaOblogadoANomina);
                                    NitExiste = true;
                                }
                            }

                            if (NitExiste)
                            {
                                // The file is deleted and then rewritten with the whole in-memory
                                // configuration, including the NITs added for earlier files in
                                // this run.
                                MoverYEliminarArchivos.EliminarArchivo(rutaConfiguracion);

                                // WhenWritingNull leaves out null properties, so entries without
                                // an ERPId are written without that key.
                                var json = JsonSerializer.Serialize(buscarRutasEnJson, new JsonSerializerOptions
                                {
                                    WriteIndented = true,
                                    DefaultIgnoreCondition = System.Text.Json.Serialization.JsonIgnoreCondition.WhenWritingNull
                                });
                                try { File.WriteAllText(rutaConfiguracion, json); } catch (Exception ex) { Console.Write(ex.Message); }
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        procesarEventos.ProcesarEventos(RutaPrincipal.EventoError, acrchivoActual, "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
                    }
                }
            }
        }

        /// <summary>
        /// Método que permite registrar en la Base de datos de configuración, las resoluciones de notas. Metodo Automatico (Si se identica si existen nuevos nits, se registran dichas resoluciones)
        /// </summary>
        /// <exception cref="Exception"></exception>
        public void RegistroDeResoluciones()
        {
            // Unlike the other two methods, this one does not check that the file exists;
            // File.ReadAllText throws if it is missing, and nothing here catches that.
            string json = File.ReadAllText(rutaConfiguracion);
            ConfiguracionClasificador configuracionClasificador = JsonSerializer.Deserialize<ConfiguracionClasificador>(json);
            // Distinct makes a RutaBase shared by several entries get scanned only once.
            var rutasBase = configuracionClasificador?.Configuraciones.Where(x => x.ERPId == null).Select(x => x.RutaBase).Distinct();

            foreach (var rutaBase in rutasBase.Where(rutaBase => Directory.Exists(rutaBase)))
            {
                // All nested folders are searched, so a folder named only with digits counts at
                // any depth.
                var carpetasIdentificadores = Directory.GetDirectories(rutaBase, "*", SearchOption.AllDirectories);
                foreach (var empresaId in carpetasIdentificadores)
                {
                    // The last folder segment, split on '\\' or '/', is taken as the company id. Only
                    // folders whose name is all digits are registered.
                    var idEmpresa = empresaId.Split('\\', '/').Last();

                    try
                    {
                        // Example: a folder named 900123456 is registered, while one named 900-1
                        // or Archivos is skipped.
                        if (idEmpresa.Trim().All(char.IsNumber))
                        {
                            //Método que Inserta las postguraciones de numeración requeridas por la empresa.
                            RegistroAutomaticoDeResoluciones(idEmpresa);
                        }
                    }
                    catch (Exception ex)
                    {
                        // Errors from this company's step are caught inside
                        // RegistroAutomaticoDeResoluciones, so this catch only sees errors raised
                        // outside that call.
                        procesarEventos.ProcesarEventos(RutaPrincipal.EventoError, empresaId, "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
                    }
                }
            }
        }

        /// <summary>
        /// Registro Automaticos de postguraciones de numeración.
        /// </summary>
        /// <param name="empresaIdentificador"></param>
        private void RegistroAutomaticoDeResoluciones(string empresaIdentificador)
        {
            try
            {
                // The query helper gets only the part after the first '|' of this connection
                // string, while SeleccionarInsert gets the whole string.
                var cadenaConexionConfigPrd = GuardarEventosProcesamiento.CadenaConexionConfigPrd;

                if (string.IsNullOrEmpty(empresaIdentificador) == false)
                {

                    OperacionesBaseDatos operacionesBaseDatos = new(cadenaConexionConfigPrd.Split('|')?.ElementAtOrDefault(1));

                    // Looks up an existing row by NIT, resolution number and prefix, using
                    // parameters. The code treats a null result as meaning no such row exists.
                    var ConjuntoResolucionesTMP = operacionesBaseDatos.SelectUnico<LibreriaC.Modelos.TablasBaseDatos.ResolucionesDTO>(
                        consultaSql: $"SELECT {nameof(ResolucionesDTO.ObligadoNit)},{nameof(ResolucionesDTO.ResolucionNumero)}, {nameof(ResolucionesDTO.ResolucionFechaInicio)}, {nameof(ResolucionesDTO.ResolucionFechaFin)},{nameof(ResolucionesDTO.ResolucionPrefijo)},{nameof(ResolucionesDTO.ResolucionDesde)},{nameof(ResolucionesDTO.ResolucionHasta)} FROM Resoluciones WHERE ObligadoNit =@parametro1 AND ResolucionNumero =@parametro2 AND ResolucionPrefijo =@parametro3 ORDER BY ResolucionFechaInicio DESC LIMIT 1",
                        parametros: new object[] { empresaIdentificador, "9999999997", "NI" });

                    #region FE
                    // The row is inserted only when it is missing, so running again does not add
                    // duplicates. Here the identifier goes into the SQL text through
                    // string.Format; the only caller passes a folder name made only of digits.
                    if (ConjuntoResolucionesTMP == null)
                    {
                        var consulta = string.Format("INSERT INTO `AlbeNia_Configuracion`.`Resoluciones`(`ObligadoNit`,`ResolucionNumero`,`ResolucionFechaInicio`,`ResolucionFechaFin`,`ResolucionPrefijo`,`ResolucionDesde`,`ResolucionHasta`,`ResolucionClaveTecnica`,`ResolucionCertificado`,`ResolucionCertificadoClave`,`ResolucionCertificadoVencimiento`,`ResolucionPINSoftware`,`ResolucionIdSoftware`,`ResolucionCodigoPPP`,`ResolucionSetId`)VALUES ('{0}', '9999999997', '2019-08-12', '2030-08-12', 'NI', '1', '9999999999999', '', 'Certificado_BRALEVIK.p12', 'CLAVE_CERTIFICADO', '2021-10-12 12:03:45', 'PIN_SOFTWARE', '00000000-0000-0000-0000-000000000000', '012', '');", empresaIdentificador);
                        string retorno = EjecutarInsertSQL.SeleccionarInsert(consulta, cadenaConexionConfigPrd);
                        // The text returned by the insert is written to the console.
                        Console.WriteLine(retorno);
                    }
                    #endregion

                    #region Ajuste
                    // A second check with another number and prefix pair. It runs whether or not
                    // the first row was inserted.
                    var ConjuntoResolucionesTMPAjuste = operacionesBaseDatos.SelectUnico<LibreriaC.Modelos.TablasBaseDatos.ResolucionesDTO>(
                        consultaSql: $"SELECT {nameof(ResolucionesDTO.ObligadoNit)},{nameof(ResolucionesDTO.ResolucionNumero)}, {nameof(ResolucionesDTO.ResolucionFechaInicio)}, {nameof(ResolucionesDTO.ResolucionFechaFin)},{nameof(ResolucionesDTO.ResolucionPrefijo)},{nameof(ResolucionesDTO.ResolucionDesde)},{nameof(ResolucionesDTO.ResolucionHasta)} FROM Resoluciones WHERE ObligadoNit =@parametro1 AND ResolucionNumero =@parametro2 AND ResolucionPrefijo =@parametro3 ORDER BY ResolucionFechaInicio DESC LIMIT 1",
                        parametros: new object[] { empresaIdentificador, "9999999996", "NIA" });

                    if (ConjuntoResolucionesTMPAjuste == null)
                    {
                        var consulta = string.Format("INSERT INTO `AlbeNia_Configuracion`.`Resoluciones`(`ObligadoNit`,`ResolucionNumero`,`ResolucionFechaInicio`,`ResolucionFechaFin`,`ResolucionPrefijo`,`ResolucionDesde`,`ResolucionHasta`,`ResolucionClaveTecnica`,`ResolucionCertificado`,`ResolucionCertificadoClave`,`ResolucionCertificadoVencimiento`,`ResolucionPINSoftware`,`ResolucionIdSoftware`,`ResolucionCodigoPPP`,`ResolucionSetId`)VALUES ('{0}', '9999999996', '2019-08-12', '2030-08-12', 'NIA', '1', '9999999999999','',  'Certificado_BRALEVIK.p12', 'CLAVE_CERTIFICADO', '2021-10-12 12:03:45', 'PIN_SOFTWARE', '00000000-0000-0000-0000-000000000000', '012', '');", empresaIdentificador);
                        string retorno = EjecutarInsertSQL.SeleccionarInsert(consulta, cadenaConexionConfigPrd);
                        Console.WriteLine(retorno);
                    }
                    #endregion
                }
            }
            catch (Exception ex)
            {
                // Any failure for this company is recorded with its identifier and not thrown
                // again.
                procesarEventos.ProcesarEventos(RutaPrincipal.EventoError, empresaIdentificador, "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }
        }
    }
}
