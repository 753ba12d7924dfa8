/*
 * Tracks the average DIAN response time and emails a recipient list when that average crosses a
 * configured threshold, in either direction. The constructor reads the query, the threshold and
 * the recipients from files in a NotificacionDemoraProcesamientoDian folder under the
 * configuration path, and it loads an HTML template. IniciarProcesamiento averages the query's
 * Diferencia values. It keeps the NotificacionYaEnviada.txt control file as state between runs:
 * the file is written after a delay alert so the alert is not repeated, and deleted after the
 * recovery mail.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Text;
using AlbeNia.Libreria;
using AlbeNia.BaseDatos;
using AlbeNia.LibreriaC.Utilidades;
using AlbeNia.LibreriaC.Email;

namespace AlbeNia.LibreriaC.MSAWS
{
    /// <summary>
    /// Row shape for the wait-time query; only Diferencia is mapped, and it is averaged as seconds.
    /// </summary>
    public class TemporalDto
    {
        public int Diferencia { get; set; }
    }
    public class NotificacionDemoraProcesamientoDian
    {
        private readonly string tipoProcesamiento;
        private readonly string claseActual;
        private readonly string rutaArchivoControl;
        private readonly IEnumerable<string> listaCorreos;
        private readonly OperacionesBaseDatos operacionesBaseDatos;
        private readonly string sqlTiemposEsperaDian;
        private readonly double segundosMaximosEspera;
        private readonly string plantillaHtml;


        public NotificacionDemoraProcesamientoDian(string configuracionSqLiteProcesos)
        {
            tipoProcesamiento = "Notificacion Demora Dian";
            claseActual = nameof(NotificacionDemoraProcesamientoDian);
            var consultarProcesoNRA = new ConsultarProcesoNRA();
            try
            {

                var rutaBase = Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, "NotificacionDemoraProcesamientoDian");
                // The folder is created if missing so the control file can be written into it
                // later.
                if (!Directory.Exists(rutaBase)) { Directory.CreateDirectory(rutaBase); }

                rutaArchivoControl = Path.Combine(rutaBase, "NotificacionYaEnviada.txt");



                var leerCadenaConexionSQlite = LeerArchivos.LeerArchivoAString(configuracionSqLiteProcesos);


                // The default process connection is used when the path read from the file is blank
                // or points to no existing file.
                string ConexionProcesosSQlite = string.IsNullOrWhiteSpace(leerCadenaConexionSQlite) || !File.Exists(leerCadenaConexionSQlite)
                    ? RutaPrincipal.ConexionProcesosSQlite
                    : string.Format(RutaPrincipal.CadenaConexionSQlite, leerCadenaConexionSQlite);

                consultarProcesoNRA.ConsultarProceso("NOTIFICACION FEVP RECHAZADOS", ConexionProcesosSQlite);

                var rutaArchivoConfiguraciones = Path.Combine(rutaBase, "ConfiguracionNotificacionDemoraDian.txt");
                listaCorreos = ExtraerConfiguraciones(rutaArchivoConfiguraciones);



                var rutaConfiguracionIni = Path.Combine(rutaBase, "NotificacionDemoraDian.ini");
                var lineasConfiguracion = LeerArchivos.LeerArchivoALista(rutaConfiguracionIni);

                sqlTiemposEsperaDian = lineasConfiguracion?.ElementAtOrDefault(0);
                double.TryParse(lineasConfiguracion?.ElementAtOrDefault(1), out segundosMaximosEspera);

                // Uses the part after the first '|' of the production connection string;
                // ElementAtOrDefault gives null when there is no such part.
                operacionesBaseDatos = new OperacionesBaseDatos(GuardarEventosProcesamiento.CadenaConexionFEPrd?.Split('|')?.ElementAtOrDefault(1));

                if (segundosMaximosEspera == 0) { segundosMaximosEspera = 60; }

                // The template is later used as a string.Format pattern whose {0} receives the
                // message.
                plantillaHtml = LeerArchivos.LeerArchivoAString(RutaPrincipal.RutaConfigOEmail + "CorreoNotificacionDemoraDian.html", Encoding.UTF8);

            }
            catch (Exception ex)
            {

                var eventos = new ProcesarEventos();

                // Errors are recorded both as an event and in the error log, then rethrown.
                eventos.ProcesarEventosV1(tipoProcesamiento, "", "", "", ex.Message + ex.StackTrace, "", "", this.claseActual);
                EscribirArchivosLogs.EscribirError(ex.Message + " / " + ex.StackTrace, claseActual);

                throw;
            }


        }

        public void IniciarProcesamiento()
        {

            // A missing template, query or recipient list makes the run do nothing; this includes
            // a recipients file that did not exist.
            if (!plantillaHtml.IsValidString() || !sqlTiemposEsperaDian.IsValidString() || listaCorreos is null || !listaCorreos.Any())
            {
                return;
            }


            var consultaTemporal = operacionesBaseDatos.Select<TemporalDto>(sqlTiemposEsperaDian);

            if (!consultaTemporal.Any())
            {
                return;
            }


            // Example: rows of 50, 70 and 90 average 70 seconds. With the default 60-second limit
            // this counts as a delay and is shown as 1 minutos y 10 segundos, since Minutes and
            // Seconds are the 0–59 components.
            var PromedioEnSegundos = consultaTemporal.Select(x => x.Diferencia).Average();
            var tiempoPromedio = TimeSpan.FromSeconds(PromedioEnSegundos);


            string mensajeCorreo;
            // At or under the limit, a recovery mail goes out only if an earlier alert left the
            // control file; the file is deleted after sending, so a send that throws leaves it for
            // the next run.
            if ( PromedioEnSegundos <= segundosMaximosEspera)
            {
                //Eliminar archivo temporal
                if (File.Exists(rutaArchivoControl))
                {
                    mensajeCorreo = "En este momento se normalizaron los tiempos de respuesta de la DIAN a "
                        + string.Format("<B>{0} minutos y {1} segundos</B>.", tiempoPromedio.Minutes, tiempoPromedio.Seconds);


                    EnviarNotificacionResolucion(mensajeCorreo);
                    EliminarArchivos.EliminarArchivo(rutaArchivoControl);
                }

            }
            else
            {
                // Over the limit, an existing control file means the alert was already sent.
                if (File.Exists(rutaArchivoControl))
                {
                    return;
                }

                mensajeCorreo = "En este momento se registra un aumento en los tiempos de respuesta de la DIAN de "
              + string.Format("<B>{0} minutos y {1} segundos</B>", tiempoPromedio.Minutes, tiempoPromedio.Seconds)
                + " lo que ocacionará demora en nuestro servicio de procesamiento.";

                // The control file is written only after the mail call returns, so an exception
                // while sending leaves no file and the alert is tried again on the next run.
                EnviarNotificacionResolucion(mensajeCorreo);

                if (!File.Exists(rutaArchivoControl))
                {
                    EscribirArchivos.EscribirArchivoNombreFijo(rutaArchivoControl, DateTime.Now.ToString(), Encoding.UTF8);
                }
            }
        }

        /// <summary>
        /// Separa los correos dentro de un mismo objeto
        /// </summary>
        /// <returns></returns>
        private IEnumerable<string> ExtraerConfiguraciones(string rutaConfiguraiones)
        {
            if (!rutaConfiguraiones.IsValidString() || !File.Exists(rutaConfiguraiones))
            {
                return null;
            }

            var listaLineas = File.ReadAllLines(rutaConfiguraiones);

            var listaCorreos = new List<string>();

            foreach (var item in listaLineas)
            {
                if (!item.IsValidString())
                {
                    continue;
                }

                var lineaTemporal = item.Split("|".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)
                    .ElementAtOrDefault(2);

                if (!lineaTemporal.IsValidString())
                {
                    continue;
                }

                listaCorreos.AddRange(lineaTemporal.Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries));
            }

            return listaCorreos.Distinct();
        }

        private void EnviarNotificacionResolucion(string mensajeCorreo)
        {

            // Mail settings are the '|' fields of entry 13 of DatosConfiguracion. Field 1 is the
            // sender, using only the first address when it holds a comma list. Fields 2, 6 and 7
            // go to EnviarCorreos, and field 0 selects SMTP when it contains SMTP, or the API
            // otherwise.
            string[] DatosConfiguracion = RutaPrincipal.DatosConfiguracion[13].ToString().Split('|');

            var MensajeDe = DatosConfiguracion[1].Contains(",")
                ? DatosConfiguracion[1].Split(',').ElementAtOrDefault(0).Trim()
                : DatosConfiguracion[1].Trim();


            var Asunto = "FEVP - Notificacion Demora Procesamiento DIAN";

            var cuerpoMensaje = string.Format(plantillaHtml, mensajeCorreo );
        
            // All recipients go in one comma-joined string as the second EnviarCorreos argument.
            var MensajeACc = string.Join(",", listaCorreos);


            var Envio = new EnviarCorreos(MensajeDe, MensajeACc, null,null, Asunto, cuerpoMensaje, null,
                    DatosConfiguracion[7], DatosConfiguracion[6], DatosConfiguracion[2], "Notificación FEVP", null);


            if (DatosConfiguracion[0].Contains("SMTP"))
            {
                Envio.EnviarCorreoSMTP();
            }
            else
            {
                Envio.EnviarCorreoAPI();
            }


        }


    }
}
