/*
 * Builds per-company notices about invoice numbering resolutions that are close to their end date
 * or near the end of their number range, and emails those notices once a flag file appears. The
 * constructor loads the connection strings, the company list (id|name|recipients), the per-company
 * minimum remaining counts and the HTML template. For each company, IniciarProcesamiento runs
 * RecuperarPrefijosActualizados, which keeps the resolutions still in force and notes those ending
 * within five days. It then runs ValidarRangosDeResolucion, which notes ranges with few numbers
 * left. Both append new lines to a <id>.txt file in the notifications folder, and these files act
 * as a pending queue. They are emailed and deleted only when MandarNotificacionResolucion.ini
 * exists in the output folder, and that flag file is then removed.
 */
using AlbeNia.BaseDatos;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Email;
using AlbeNia.LibreriaC.Modelos.TablasBaseDatos;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;

namespace AlbeNia.LibreriaC.MSAWS
{
    public class NotificacionResolucionesAVencer
    {
        /// <summary>
        /// Company settings keyed by empresaIdentificador. This is null when the settings file is
        /// missing or the constructor failed before filling it, and in either case
        /// listaConfiguracion is null too.
        /// </summary>
        private readonly Dictionary<string, ConfiguracionNotificacionResolucionesAVencer> diccionarioConfiguracion;
        /// <summary>
        /// Maps a company id to the smallest count of remaining numbers that is still enough.
        /// ValidarRangosDeResolucion reads it and falls back to 100.
        /// </summary>
        private readonly Dictionary<string, string> configuracionIni;
        private readonly List<ConfiguracionNotificacionResolucionesAVencer> listaConfiguracion;
        private readonly string rutaCarpetaNotificaciones;
        private readonly string rutaCarpetaSalida;
        private readonly string plantillaHtml;
        private readonly string cadenaConexionConfiguracion;
        private readonly string cadenaConexionFEDetalle;

        public NotificacionResolucionesAVencer(string configuracionSQLiteProcesos, string rutaCarpetaSalida)
        {
            var configSQLite = new ConsultarProcesoNRA(); //Debe estar al principio

            try
            {
                // Each connection setting keeps the connection string in its second '|' field.
                // Without a '|' the value is null.
                cadenaConexionConfiguracion = GuardarEventosProcesamiento.CadenaConexionConfigPrd.Split('|').ElementAtOrDefault(1);
                cadenaConexionFEDetalle = GuardarEventosProcesamiento.CadenaConexionFEPrd.Split('|').ElementAtOrDefault(1);
                //Configuración Basica
                this.rutaCarpetaSalida = rutaCarpetaSalida;
                // The file named by configuracionSQLiteProcesos holds a SQLite database path. When
                // that path is blank or points to no file, the default process connection is used
                // instead.
                var rutaArchivo = LeerArchivos.LeerArchivoAString(configuracionSQLiteProcesos, null);
                var cadenaConexion = string.IsNullOrWhiteSpace(rutaArchivo) || !File.Exists(rutaArchivo) ?
                    RutaPrincipal.ConexionProcesosSQlite : string.Format(RutaPrincipal.CadenaConexionSQlite, rutaArchivo);
                configSQLite.ConsultarProceso("NOTIFICACION FEVP RECHAZADOS", cadenaConexion);
                var rutaConfiguraiones = RutaPrincipal.DatosConfiguracion[348].ToString();
                diccionarioConfiguracion = ExtraerConfiguraciones(rutaConfiguraiones);
                listaConfiguracion = diccionarioConfiguracion?.Values.ToList();
                var rutaConfIni = Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, @"NotificacionResolucion.ini");
                configuracionIni = LeerArchivos.LeerArchivoADiccionario(rutaConfIni);
                rutaCarpetaNotificaciones = Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, @"NotificacionVencimientoResolucion");
                if (!Directory.Exists(rutaCarpetaNotificaciones))
                {
                    Directory.CreateDirectory(rutaCarpetaNotificaciones);
                }
                plantillaHtml = LeerArchivos.LeerArchivoAString(RutaPrincipal.RutaConfigOEmail + "CorreoNotificacionResolucionesPlantilla.html",
                    Encoding.UTF8);
            }
            catch (Exception ex)
            {
                // Any failure is logged and swallowed, which leaves the fields set after that
                // point null. IniciarProcesamiento then returns at once if listaConfiguracion was
                // never set.
                var procesarEventos = new ProcesarEventos();//Instancia para el almacenamiento del evento de error.
                procesarEventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _", "",
                    ex.Message, ex.StackTrace, "", "", "", "", "", "");

                EscribirArchivosLogs.EscribirError($"{ex.Message} / {ex.StackTrace}", AlbeNia.Libreria.RutaPrincipal.NombrePriLogs);
            }
        }

        private Dictionary<string, ConfiguracionNotificacionResolucionesAVencer> ExtraerConfiguraciones(string rutaConfiguraiones)
        {
            // A missing file yields null rather than an empty dictionary, and that null stops
            // IniciarProcesamiento at its first check.
            if (!File.Exists(rutaConfiguraiones))
            {
                return null;
            }

            var configuracionString = File.ReadAllLines(rutaConfiguraiones);
            var resultado = new Dictionary<string, ConfiguracionNotificacionResolucionesAVencer>();
            foreach (var linea in configuracionString)
            {
                if (string.IsNullOrEmpty(linea))
                {
                    continue;
                }

                var partes = linea.Split('|');
                // A line needs at least three '|' parts, as in "id|name|recipients"; extra parts
                // are ignored.
                if (!(partes.Length > 2))
                {
                    continue;
                }

                var config = new ConfiguracionNotificacionResolucionesAVencer()
                {
                    empresaIdentificador = partes.ElementAtOrDefault(0),
                    nombreEmpresa = partes.ElementAtOrDefault(1),
                    direccionesCorreoDestino = partes.ElementAtOrDefault(2)
                };

                // The first line for an id wins, and later lines with the same id are skipped.
                if (!resultado.ContainsKey(config.empresaIdentificador))
                {
                    resultado.Add(config.empresaIdentificador, config);
                }
            }

            return resultado;
        }

        public void IniciarProcesamiento()
        {
            if (listaConfiguracion == null) return;
            // An empty company list skips the checks but still goes on to send any pending
            // notification files.
            if (listaConfiguracion.Count > 0)
            {
                var operacionBD = new OperacionesBaseDatos(cadenaConexionConfiguracion);
                var operacionBDFacturasDIAN = new OperacionesBaseDatos(cadenaConexionFEDetalle);
                foreach (var configuracion in listaConfiguracion)
                {
                    // Validación Facturas
                    var ListaResoluciones = RecuperarPrefijosActualizados(configuracion.empresaIdentificador, operacionBD);
                    ValidarRangosDeResolucion(ListaResoluciones, operacionBDFacturasDIAN);
                }
            }

            // Email settings are '|' fields. If fewer than eight fields exist, or any of fields 1,
            // 2, 3, 6 and 7 is blank, nothing is sent and the pending files stay.
            var configuracionEmail = RutaPrincipal.DatosConfiguracion[13].ToString().Split('|');
            if (string.IsNullOrWhiteSpace(plantillaHtml) || !EsConfiguracionEmailValida(configuracionEmail))
            {
                return;
            }

            // Sending happens only on runs where this flag file exists. Otherwise notices keep
            // piling up in the notifications folder.
            if (File.Exists(Path.Combine(rutaCarpetaSalida, "MandarNotificacionResolucion.ini")))
            {
                string[] nombreArchivos = Directory.GetFiles(rutaCarpetaNotificaciones);

                foreach (var archivo in nombreArchivos)
                {
                    var nitEmpresa = Path.GetFileNameWithoutExtension(archivo);
                    // Files whose name is not a configured company id are left untouched.
                    if (diccionarioConfiguracion.ContainsKey(nitEmpresa))
                    {
                        var archivoLeido = LeerArchivos.LeerArchivoALista(archivo, Encoding.UTF8);
                        // Each stored line becomes one HTML line of the message body.
                        var mensajeCuerpo = string.Join("<br />", archivoLeido);
                        EnviarNotificacionResolucion(diccionarioConfiguracion[nitEmpresa], configuracionEmail, mensajeCuerpo);

                        if (File.Exists(archivo))
                        {
                            File.Delete(archivo);
                        }
                    }
                }

                // The flag is removed after the pass, so later runs only collect notices until the
                // flag is created again.
                if (File.Exists(Path.Combine(rutaCarpetaSalida, "MandarNotificacionResolucion.ini")))
                {
                    File.Delete(Path.Combine(rutaCarpetaSalida, "MandarNotificacionResolucion.ini"));
                }
            }
        }

        private List<ResolucionesDTO> RecuperarPrefijosActualizados(string nitObligado, OperacionesBaseDatos operacionBD)
        {
            try
            {
                var rutaArchivoNotificacionActiva = Path.Combine(rutaCarpetaNotificaciones, nitObligado + ".txt");
                // Distinct prefixes of resolutions in force today, meaning strictly after the
                // start date and up to and including the end date, with the four listed resolution
                // numbers excluded.
                var prefijos = operacionBD.SelectPorID<string>(nitObligado, @"SELECT DISTINCT ResolucionPrefijo FROM Resoluciones WHERE ObligadoNit =@parametro1 AND ResolucionNumero !='9999999999' AND ResolucionNumero !='9999999998' AND ResolucionNumero !='9999999996' AND ResolucionNumero !='9999999997' AND CURDATE() > ResolucionFechaInicio AND CURDATE() <= ResolucionFechaFin");
                var listaResoluciones = new List<ResolucionesDTO>(prefijos.Count);
                var archivoLeido = File.Exists(rutaArchivoNotificacionActiva) ? File.ReadAllText(rutaArchivoNotificacionActiva) : string.Empty;
                StringBuilder textoResoluciones = new StringBuilder();

                foreach (var prefijo in prefijos)
                {
                    // For each prefix the resolution with the latest start date is loaded. That is
                    // the one checked below, even if a different resolution for the prefix matched
                    // the filter above.
                    var resolucion = operacionBD.SelectUnico<ResolucionesDTO>(
                        "SELECT ObligadoNit,ResolucionNumero, ResolucionFechaInicio, ResolucionFechaFin,ResolucionPrefijo,ResolucionDesde,ResolucionHasta FROM Resoluciones WHERE ObligadoNit =@parametro1 AND ResolucionPrefijo =@parametro2 ORDER BY ResolucionFechaInicio DESC LIMIT 1",
                         nitObligado, prefijo);

                    if (resolucion == null || string.IsNullOrWhiteSpace(resolucion?.ResolucionFechaFin)) continue;

                    if (DateTime.TryParse(resolucion.ResolucionFechaFin, out var fechaFin))
                    {
                        // TimeSpan.Days truncates toward zero. An end date 3 days and 10 hours
                        // ahead gives 3. An end date parsed as midnight today, checked at noon,
                        // gives -12 hours and so 0, which means a resolution ending today is still
                        // noted.
                        int diasFaltantesParaTerminar = (fechaFin - DateTime.Now).Days;


                        if ((0 <= diasFaltantesParaTerminar) && (diasFaltantesParaTerminar <= 5))
                        {
                            var textoAGuardar = $"Resolucion Número: {resolucion.ResolucionNumero}. " +
                                $"Fecha de Vencimiento: {resolucion.ResolucionFechaFin}." + Environment.NewLine;

                            // A line is added only if it is neither in the pending file nor
                            // already collected in this call. Repeated runs therefore do not
                            // duplicate a notice until the file is sent and deleted.
                            if (!archivoLeido.Contains(textoAGuardar) && !textoResoluciones.ToString().Contains(textoAGuardar))
                            {
                                textoResoluciones.Append(textoAGuardar);
                            }
                        }

                        // Only resolutions whose end time has not passed are returned for the
                        // range check.
                        if (DateTime.Now <= fechaFin)
                        {
                            listaResoluciones.Add(resolucion);
                        }
                    }
                }

                // New lines are appended once per company, after every prefix has been checked.
                AgregarTextoArchivo(textoResoluciones.ToString(), nitObligado);

                return listaResoluciones;
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
                throw;
            }
        }

        private void ValidarRangosDeResolucion(List<ResolucionesDTO> listaResoluciones, OperacionesBaseDatos operacionBD)
        {
            // Returns when there are no companies or no resolutions, so the nit below is never
            // taken from an empty list.
            if (listaConfiguracion == null || !listaConfiguracion.Any() || listaResoluciones == null || !listaResoluciones.Any()) return;

            var nitObligado = listaResoluciones?.ElementAtOrDefault(0)?.ObligadoNit;
            var rutaArchivoNotificacionActiva = Path.Combine(rutaCarpetaNotificaciones, nitObligado + ".txt");
            var archivoLeido = File.Exists(rutaArchivoNotificacionActiva) ? File.ReadAllText(rutaArchivoNotificacionActiva) : string.Empty;
            var cantidadMinima = 100ul;
            // The minimum stays 100 unless NotificacionResolucion.ini gives this company a value
            // that parses as a ulong.
            if (configuracionIni.ContainsKey(nitObligado))
            {
                var valorEnTexto = configuracionIni[nitObligado];
                if (!ulong.TryParse(valorEnTexto, out cantidadMinima))
                {
                    cantidadMinima = 100;
                }
            }
            StringBuilder textoResoluciones = new StringBuilder();

            foreach (var resolucion in listaResoluciones)
            {
                try
                {
                    // Only a prefix for which IsValidString returns false is skipped. A null
                    // prefix makes the whole expression null, which is not equal to false, so that
                    // resolution is still processed.
                    if (resolucion?.ResolucionPrefijo?.IsValidString() == false)
                    {
                        continue;
                    }
                    nitObligado = resolucion.ObligadoNit;
                    var facturaUltimaDeInfoNegocio = operacionBD.SelectUnico<FacturaElectronicaDetalleDTO>(
                        "SELECT empresaIdentificador, documentoNumero, documentoTipo,  ultimoAcceso " +
                        "FROM FacturaElectronicaDetalle WHERE empresaIdentificador=@parametro1 AND documentoPrefijo =@parametro2 " +
                        "ORDER BY ultimoAcceso desc Limit 1;", resolucion?.ObligadoNit, resolucion.ResolucionPrefijo);

                    if (facturaUltimaDeInfoNegocio is null)
                    {
                        continue;
                    }

                    // The number is reduced by removing the prefix and dashes. For example, prefix
                    // "FV" and "FV-1950" give "1950". With ResolucionHasta 2000 the remaining
                    // count is 50, which is below the default 100.
                    var facturaNumero = facturaUltimaDeInfoNegocio.documentoNumero.Replace(resolucion.ResolucionPrefijo, "").Replace("-", "");
                    if (ulong.TryParse(facturaNumero, out var facturaUltima) && ulong.TryParse(resolucion.ResolucionHasta, out var hasta))
                    {
                        // Only ranges whose last document was accessed within the last 10 days are
                        // reported. A null ultimoAcceso throws here, and the catch skips that
                        // resolution and moves on to the next one.
                        var esReciente = (DateTime.Now - facturaUltimaDeInfoNegocio.ultimoAcceso.Value).TotalDays < 10;
                        var rangoReal = hasta - facturaUltima;
                        if (rangoReal < cantidadMinima & esReciente)
                        {
                            //Recuperar y Validar rango para prefijo
                            var textoAGuardar = $"Resolucion Número: {resolucion.ResolucionNumero}. " +
                                                $"Prefijo Rango A Vencer: {resolucion.ResolucionPrefijo}. " +
                                                $"Faltantes para acabar el rango: {rangoReal}.{Environment.NewLine}";

                            if (!archivoLeido.Contains(textoAGuardar) && !textoResoluciones.ToString().Contains(textoAGuardar))
                            {
                                textoResoluciones.Append(textoAGuardar);
                            }
                        }
                    }
                }
                catch (Exception ex)
                {
                    Console.WriteLine(ex.Message);
                }
            }
            // All new range lines for the company are appended in a single write.
            AgregarTextoArchivo(textoResoluciones.ToString(), nitObligado);
        }

        private void EnviarNotificacionResolucion(ConfiguracionNotificacionResolucionesAVencer configuracion,
            string[] configuracionEmail, string mensajeCuerpo)
        {
            // Data for all correos
            var from = configuracionEmail[1].Contains(",") ? configuracionEmail[1].Split(',')[0].Trim() : configuracionEmail[1].Trim();
            var asunto = $"FEVP - Notificacion Vencimiento Resolución {configuracion.nombreEmpresa}";
            // The template is a string.Format pattern: {0} receives the company id and {1} the
            // body, so any literal braces in the HTML must be doubled.
            var cuerpoMensaje = string.Format(plantillaHtml, configuracion.empresaIdentificador, mensajeCuerpo);
            var email = new EnviarCorreos(from, configuracion.direccionesCorreoDestino, null, null, asunto, cuerpoMensaje,
                null, configuracionEmail[7], configuracionEmail[6], configuracionEmail[2], "Notificación FEVP");
            // Field 0 picks the transport: any value containing "SMTP" sends by SMTP, and anything
            // else sends through the API.
            if (configuracionEmail[0].Contains("SMTP"))
            {
                email.EnviarCorreoSMTP();
            }
            else
            {
                email.EnviarCorreoAPI();
            }
        }

        private void AgregarTextoArchivo(string texto, string nitObligado)
        {
            if (!string.IsNullOrWhiteSpace(texto) && !string.IsNullOrWhiteSpace(nitObligado))
            {
                // File.AppendAllText creates the file when it is missing, so the first notice
                // starts a company's pending file.
                File.AppendAllText(Path.Combine(rutaCarpetaNotificaciones, nitObligado + ".txt"), texto);
            }
        }

        private bool EsConfiguracionEmailValida(string[] configuracion)
        {
            // The length check guarantees that indices 0 to 7 exist for
            // EnviarNotificacionResolucion, which reads fields 0, 1, 2, 6 and 7.
            return configuracion != null
                    && configuracion.Length >= 8
                    && !string.IsNullOrWhiteSpace(configuracion[1])
                    && !string.IsNullOrWhiteSpace(configuracion[2])
                    && !string.IsNullOrWhiteSpace(configuracion[3])
                    && !string.IsNullOrWhiteSpace(configuracion[6])
                    && !string.IsNullOrWhiteSpace(configuracion[7]);
        }

    }

    /// <summary>
    /// Holds one company line from the settings file: the id that names its pending file, the name
    /// used in the subject, and the recipient list passed unchanged to EnviarCorreos.
    /// </summary>
    class ConfiguracionNotificacionResolucionesAVencer {
        public string empresaIdentificador {get;set;}
        public string nombreEmpresa {get;set;}
        public string direccionesCorreoDestino {get;set;}
	}

}
