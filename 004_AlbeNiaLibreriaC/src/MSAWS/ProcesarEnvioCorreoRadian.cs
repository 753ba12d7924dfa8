/*
 * Drains an SQS queue of notification messages and forwards each deliverable one to an HTTP
 * endpoint. The constructor reads three key=value settings (queue name, company id and mail type)
 * and builds the queue client from credentials stored encrypted in a configuration table.
 * InicioProcesamiento then reads batches until one comes back null or empty. Each message is
 * either skipped or forwarded. Skipped messages, and forwarded messages whose post returns true,
 * are passed to the batch delete.
 */
using AlbeNia.BaseDatos;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.AWS;
using AlbeNia.LibreriaC.Modelos.NrHalcon;
using AlbeNia.LibreriaC.Modelos.TablasBaseDatos;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.Collections.Generic;
using System.Linq;

namespace AlbeNia.LibreriaC.MSAWS
{
    public class ProcesarEnvioCorreoRadian
    {
        private readonly Sqs procesarMensajesSQS;
        private readonly string idEmpresa;
        private readonly string tipoCorreo;

        public ProcesarEnvioCorreoRadian()
        {
            var rutaArchivoConfiguracion = System.IO.Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, "EnvioNotificacionRadian.ini");
            var configuracion = LeerArchivos.LeerArchivoALista(rutaArchivoConfiguracion);
            // An empty or unreadable settings file stops construction here, before the list is
            // indexed.
            if (configuracion == null || !configuracion.Any())
            {
                throw new NullReferenceException("Problema leyendo archivo de configuración del subproceso ProcesarEnvioCorreoRadian");
            }
            var nombreCola = configuracion[0].Split('=')[1].Trim();
            idEmpresa = configuracion[1].Split('=')[1].Trim();
            tipoCorreo = configuracion[2].Split('=')[1].Trim();

            // The connection setting holds segments separated by '|', and only the second segment
            // is used as the connection string.
            var conexionBd = new OperacionesBaseDatos(GuardarEventosProcesamiento.CadenaConexionConfigPrd.Split('|')[1]);
            // Loads the row whose service type is 'S3'. Its access key and secret key are
            // decrypted with the same key text and then authenticate the queue client.
            Procesos_MSAWS_Seguridad data = conexionBd.SelectUnico<Procesos_MSAWS_Seguridad>("SELECT configuracionIdProceso, configuracionAccesKey, configuracionSecretKey FROM AlbeNia_Configuracion.Procesos_MSAWS_Seguridad WHERE configuracionTipoServicio =@parametro1", "S3");
            if (data == null)
            {
                const string mensaje = "Variable _accesKey y _secretKey No se pudieron recuperar de la BD";
                throw new ArgumentNullException(mensaje);
            }
            var accesKey = EncriptarSHA256.Decrypt(data.configuracionAccesKey, "CLAVE_DESCIFRADO_PLACEHOLDER");
            var secretKey = EncriptarSHA256.Decrypt(data.configuracionSecretKey, "CLAVE_DESCIFRADO_PLACEHOLDER");
            procesarMensajesSQS = new Sqs(accesKey, secretKey, nombreCola);
        }

        public void InicioProcesamiento()
        {
            List<DatosNotificacionesRadianDto> mensajes;

            var conexionBdFe = new OperacionesBaseDatos(GuardarEventosProcesamiento.CadenaConexionFEPrd.Split('|')[1]);

            // Each pass handles one batch, and the loop ends when the reader returns null or an
            // empty list.
            do
            {
                mensajes = procesarMensajesSQS.LeerDatosSqsMensajes<DatosNotificacionesRadianDto>();
                if (mensajes != null && mensajes.Any())
                {
                    var consumidorApiClient = new ConsumirRESTApi(GuardarEventosProcesamiento.halconClient);
                    var mensajesMallados = new List<(string idMensaje, string reciboAWS)>(mensajes.Count);
                    foreach (DatosNotificacionesRadianDto mensaje in mensajes)
                    {
                        // The id and receipt are copied here because SqsData is set to null
                        // further down, and the batch delete needs these two values.
                        var idMensaje = mensaje?.SqsData?.IdMensaje;
                        var reciboAws = mensaje?.SqsData?.Recibo;
                        var mallarMensaje = !(mensaje != null && mensaje.DireccionCorreo.Any()) || mensaje?.NombreAmbiente == "2"; //validación si direcciones de correo no tiene correos, o el ambiente es el de pruebas, entonces mallar los mensajes
                        if (!mallarMensaje)
                        {
                            mensaje!.IdEmpresa = idEmpresa;
                            mensaje.TipoCorreo = tipoCorreo;
                            mensaje.EnableCompressed = true;
                            mensaje.SqsData = null;
                            // The receiving company's address is looked up by its identifier and
                            // appended. The list is then rebuilt through a HashSet so duplicates
                            // collapse, and ['a@x','a@x'] becomes a single entry.
                            if (!string.IsNullOrEmpty(mensaje?.EmpresaNitRecepcion))
                            {
                                var consulta =
                                    conexionBdFe.SelectUnico<CorreoRecepcion>(
                                        "select DireccionCorreo from FacturaElectronicaRecepcionDocumentos where EmpresaIdentificador = @parametro1",
                                        mensaje.EmpresaNitRecepcion);
                                if (!string.IsNullOrEmpty(consulta?.DireccionCorreo))
                                {
                                    mensaje.DireccionCorreo.Add(consulta.DireccionCorreo.Trim());
                                    mensaje.DireccionCorreo = new HashSet<string>(mensaje.DireccionCorreo).ToList();
                                }
                            }
                            // The post result becomes the delete flag: true marks the message for
                            // deletion, and false leaves it out of the batch delete.
                            mallarMensaje = consumidorApiClient.PostContentNoReturn("notificaciones/radian", mensaje);
                        }

                        if (mallarMensaje)
                        {
                            mensajesMallados.Add((idMensaje, reciboAws));
                        }
                    }
                    // There is one delete call per batch, using the id and receipt pairs collected
                    // in the loop.
                    procesarMensajesSQS.EliminarMensajesEnLoteEnCola(mensajesMallados);
                }
            } while (mensajes != null && mensajes.Any());
        }
    }
}
