/*
 * Sends one email either over SMTP with System.Net.Mail or through the SendGrid API, using
 * parameters captured once in the constructor. Both paths read the same dictionary:
 * comma-separated recipients and attachment paths, a "path,contentId|path,contentId" image list
 * for inline logos, and credentials that are either a password or "user,secret". On error each
 * step logs to ErrorLogEnvioCorreo, raises a ProcesarEventos event and rethrows. A successful send
 * is written to LogEnvioCorreo. Callers build the object and call EnviarCorreoSMTP or
 * EnviarCorreoAPI.
 */
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Mail;
using System.Net.Mime;
using System.Net.Sockets;
using System.Text;
using System.IO;
using System.Threading.Tasks;
using SendGrid;
using SendGrid.Helpers.Mail;
using System.Web;


namespace AlbeNia.LibreriaC.Email
{
    public class EnviarCorreos
    {
        /// <summary>
        /// Holds every constructor argument under a fixed key, and the send methods index it
        /// directly, so a key must be renamed in every place or lookups will fail.
        /// </summary>
        private Dictionary<string, string> ParametrosEnvioCorreo { get; set; }
        /// <summary>
        /// Custom arguments attached to the SendGrid message. The SMTP path does not read them.
        /// </summary>
        public Dictionary<string, string> UniqueArguments { get; set; }

        public EnviarCorreos(
            string remitenteEmail,
            string recipienteEmails,
            string recipienteCCEmail,
            string archivosAdjuntos,
            string asuntoMensaje,
            string cuerpoMensaje,
            string imagenesMensaje,
            string puertoServidor,
            string servidorSMTP,
            string credenciales,
            string renombrarCorreo,
            Dictionary<string, string>? metadatos = null)
        {
            ParametrosEnvioCorreo = new Dictionary<string, string>
            {
                { "CuentaCorreo", remitenteEmail },
                { "Credenciales", credenciales },
                { "ServidorSMTP", servidorSMTP },
                { "Puerto", puertoServidor },
                { "Asunto", asuntoMensaje },
                { "Mensaje", cuerpoMensaje },
                { "ImagenesAdjuntasMensaje", imagenesMensaje },
                { "ArchivoAEnviar", archivosAdjuntos },
                { "CorreoDestinatario", recipienteEmails },
                { "CorreosCCDestinatario", recipienteCCEmail },
                { "RenombrarCorreo", renombrarCorreo }
            };
            
            UniqueArguments = metadatos;
        }

        public void EnviarCorreoSMTP()
        {
            // When EsListaValida(false) rejects the parameter dictionary, nothing is sent and
            // nothing is logged.
            if (ParametrosEnvioCorreo.EsListaValida(false))
            {
                try
                {
                    // The using blocks dispose the client and the message after the send, which
                    // also releases the attachment file streams opened by Attachment.
                    using (var clienteSMTP = ConfigurarSmtpClient())
                    {
                        using (var mensaje = CrearMensajeEmail())
                        {
                            clienteSMTP.Send(mensaje);
                            EscribirArchivosLogs.EscribirError($"Correo enviado {ParametrosEnvioCorreo["Asunto"]}",
                                "LogEnvioCorreo");
                        }
                    }
                }
                catch (Exception error)
                {
                    EscribirArchivosLogs.EscribirError(
                        "Error en EnviarCorreo =  " + error.Message + " | " + error.StackTrace,
                        "ErrorLogEnvioCorreo");
                    ProcesarEventos procesarEventos = new ProcesarEventos();
                    procesarEventos.ProcesarEventos(RutaPrincipal.EventoCorreo, RutaArchivoAEnviar: "",
                        encabezadoNomina: "_ _ _ _", NITProveedor: "", Mensaje: error.Message,
                        Detalles: error.StackTrace);

                    throw;
                }
            }
        }

        private MailMessage CrearMensajeEmail()
        {
            MailMessage mensaje = new MailMessage();

            try
            {
                mensaje.From = new MailAddress(ParametrosEnvioCorreo["CuentaCorreo"],
                    ParametrosEnvioCorreo["RenombrarCorreo"]);
                // MailAddressCollection.Add accepts a comma-separated list, so several recipients
                // can arrive in one string.
                mensaje.To.Add(ParametrosEnvioCorreo["CorreoDestinatario"]);

                // Copy addresses are sent as blind copies, and only when the text contains "@".
                if (!string.IsNullOrWhiteSpace(ParametrosEnvioCorreo["CorreosCCDestinatario"]) &&
                    ParametrosEnvioCorreo["CorreosCCDestinatario"].Contains("@"))
                {
                    mensaje.Bcc.Add(ParametrosEnvioCorreo["CorreosCCDestinatario"]);
                }

                mensaje.Subject = ParametrosEnvioCorreo["Asunto"];
                // Attachment paths are split on commas and trimmed. Empty items, such as the one
                // left by a leading comma, and paths to files that do not exist are skipped
                // without error.
                string[] archivosAdjuntos = string.IsNullOrWhiteSpace(ParametrosEnvioCorreo["ArchivoAEnviar"])
                    ? Array.Empty<string>()
                    : ParametrosEnvioCorreo["ArchivoAEnviar"].Split(',');

                foreach (string archivoAdjunto in archivosAdjuntos)
                {
                    if (!string.IsNullOrEmpty(archivoAdjunto) && File.Exists(archivoAdjunto.Trim()))
                    {
                        Attachment adjunto = new Attachment(archivoAdjunto.Trim());
                        mensaje.Attachments.Add(adjunto);
                    }
                }
                // Configuración de imágenes en el cuerpo del mensaje
                if (string.IsNullOrWhiteSpace(ParametrosEnvioCorreo["ImagenesAdjuntasMensaje"]))
                {
                    mensaje.IsBodyHtml = true;
                    mensaje.Body = ParametrosEnvioCorreo["Mensaje"];
                }
                else
                {
                    // The HTML also goes as the body: Mono's SmtpClient sends a lone alternate
                    // view as the plain body and drops its linked images.
                    mensaje.IsBodyHtml = true;
                    mensaje.Body = ParametrosEnvioCorreo["Mensaje"];
                    // The alternate view carries the same HTML with the images linked by content
                    // id, so cid references in that HTML resolve to the attached images.
                    mensaje.AlternateViews.Add(
                        AdjuntarImagenesACuerpoMensaje(ParametrosEnvioCorreo["Mensaje"],
                            ParametrosEnvioCorreo["ImagenesAdjuntasMensaje"].Split(new[] { '|' },
                                StringSplitOptions.RemoveEmptyEntries)));
                }
            }
            catch (Exception error)
            {
                EscribirArchivosLogs.EscribirError(
                    "Error en CrearMensajeEmail =  " + error.Message + " | " + error.StackTrace,
                    "ErrorLogEnvioCorreo");
                ProcesarEventos procesarEventos = new ProcesarEventos();
                procesarEventos.ProcesarEventos(RutaPrincipal.EventoError, RutaArchivoAEnviar: "",
                    encabezadoNomina: "_ _ _ _", NITProveedor: "", Mensaje: error.Message,
                    Detalles: error.StackTrace);

                throw;
            }

            return mensaje;
        }

        private SmtpClient ConfigurarSmtpClient()
        {
            SmtpClient clienteSMTP = new SmtpClient();

            try
            {
                // Convert.ToInt32 turns a null port into 0 and throws FormatException on
                // non-numeric text.
                clienteSMTP.Port = Convert.ToInt32(ParametrosEnvioCorreo["Puerto"]);
                clienteSMTP.Host = ParametrosEnvioCorreo["ServidorSMTP"];
                // SSL is enabled for every port except 25, so 587 and 465 both use it.
                clienteSMTP.EnableSsl = (clienteSMTP.Port != 25);
                clienteSMTP.UseDefaultCredentials = false;

                // Credentials in the form "user,secret" are split into user name and password, so
                // "apikey,abc" gives user "apikey" and password "abc". Any other value is used as
                // the password of the sender account.
                if (!string.IsNullOrWhiteSpace(ParametrosEnvioCorreo["Credenciales"]) &&
                    ParametrosEnvioCorreo["Credenciales"].Contains(","))
                {
                    clienteSMTP.Credentials = new NetworkCredential(ParametrosEnvioCorreo["Credenciales"].Split(',')[0],
                        ParametrosEnvioCorreo["Credenciales"].Split(',')[1]);
                }
                else
                {
                    clienteSMTP.Credentials = new NetworkCredential(ParametrosEnvioCorreo["CuentaCorreo"],
                        ParametrosEnvioCorreo["Credenciales"]);
                }

                clienteSMTP.DeliveryMethod = SmtpDeliveryMethod.Network;
            }
            catch (Exception error)
            {
                EscribirArchivosLogs.EscribirError(
                    "Error en ConfigurarSmtpClient =  " + error.Message + " | " + error.StackTrace,
                    "ErrorLogEnvioCorreo");
                ProcesarEventos procesarEventos = new ProcesarEventos();
                procesarEventos.ProcesarEventos(RutaPrincipal.EventoError, RutaArchivoAEnviar: "",
                    encabezadoNomina: "_ _ _ _", NITProveedor: "", Mensaje: error.Message,
                    Detalles: error.StackTrace);

                throw error;
            }

            return clienteSMTP;
        }

        /// <summary>
        /// Builds a UTF-8 HTML view and links each image entry of the form "path,contentId".
        /// Entries whose file is missing are skipped, and an entry without a content id keeps the
        /// default id of its LinkedResource.
        /// </summary>
        private AlternateView AdjuntarImagenesACuerpoMensaje(string cuerpoMensaje, params object[] imagenesAdjuntar)
        {
            AlternateView alternateView =
                AlternateView.CreateAlternateViewFromString(cuerpoMensaje, Encoding.UTF8, @"text/html");
            if (imagenesAdjuntar.EsListaValida(true))
            {
                foreach (string imagenAdjuntar in imagenesAdjuntar)
                {
                    string[] imagenAdjuntarSplit =
                        imagenAdjuntar.Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);

                    var rutaImagen = imagenAdjuntarSplit[0];
                    var idContenido = imagenAdjuntarSplit.Length > 1 ? imagenAdjuntarSplit[1] : null;

                    if (File.Exists(rutaImagen))
                    {
                        // Every linked image is declared as image/png, whatever its file
                        // extension.
                        alternateView.LinkedResources.Add(CrearLinkedResource(rutaImagen, idContenido, "image/png"));
                    }
                }
            }

            return alternateView;
        }

        /// <summary>
        /// An error while opening the image file is logged and rethrown, which aborts building the
        /// whole message.
        /// </summary>
        private LinkedResource CrearLinkedResource(string ruta, string? idContenido, string mediaType)
        {
            try
            {
                LinkedResource linkedResource = new LinkedResource(ruta, mediaType);
                if (!string.IsNullOrWhiteSpace(idContenido))
                {
                    linkedResource.ContentId = idContenido;
                }

                return linkedResource;
            }
            catch (Exception error)
            {
                EscribirArchivosLogs.EscribirError(
                    "Error en CrearLinkedResource =  " + error.Message + " | " + error.StackTrace,
                    "ErrorLogEnvioCorreo");
                ProcesarEventos procesarEventos = new ProcesarEventos();
                procesarEventos.ProcesarEventos(RutaPrincipal.EventoCorreo, RutaArchivoAEnviar: "",
                   encabezadoNomina: "_ _ _ _", NITProveedor: "", Mensaje: error.Message,
                    Detalles: error.StackTrace);

                throw error;
            }
        }

        /// <summary>
        /// Runs only when the credentials contain a comma, and the text after the first comma is
        /// used as the SendGrid API key. With any other credentials the method returns without
        /// sending or logging.
        /// </summary>
        public void EnviarCorreoAPI()
        {
            if (!string.IsNullOrWhiteSpace(ParametrosEnvioCorreo["Credenciales"]) &&
                ParametrosEnvioCorreo["Credenciales"].Contains(","))
            {
                try
                {
                    var msg = new SendGridMessage()
                    {
                        From = new EmailAddress(ParametrosEnvioCorreo["CuentaCorreo"],
                            ParametrosEnvioCorreo["RenombrarCorreo"]),
                        Subject = ParametrosEnvioCorreo["Asunto"],
                        HtmlContent = ParametrosEnvioCorreo["Mensaje"]
                    };

                    // Recipients are split on commas without trimming. The blind-copy addresses
                    // below are trimmed and kept only when RegexUtilities.IsValidEmail accepts
                    // them.
                    string[] destinatarios = ParametrosEnvioCorreo["CorreoDestinatario"].Split(new []{","}, StringSplitOptions.RemoveEmptyEntries);
                    foreach (var destinatario in destinatarios)
                    {
                        msg.AddTo(new EmailAddress(destinatario));
                    }

                    if (!string.IsNullOrWhiteSpace(ParametrosEnvioCorreo["CorreosCCDestinatario"]) &&
                        ParametrosEnvioCorreo["CorreosCCDestinatario"].Contains("@"))
                    {
                        string[] CCdestinatarios = ParametrosEnvioCorreo["CorreosCCDestinatario"].Split(new[] { "," }, StringSplitOptions.RemoveEmptyEntries);
                        foreach (var CCdestinatario in CCdestinatarios)
                        {
                            if (RegexUtilities.IsValidEmail(CCdestinatario.Trim()))
                            {
                                msg.AddBcc(new EmailAddress(CCdestinatario.Trim()));
                            }
                        }
                    }

                    string[] archivosAdjuntos =
                        string.IsNullOrWhiteSpace(ParametrosEnvioCorreo["ArchivoAEnviar"])
                            ? Array.Empty<string>()
                            : ParametrosEnvioCorreo["ArchivoAEnviar"].Split(',');


                    // Each attachment is read whole into memory and sent base64-encoded, with its
                    // MIME type taken from the extension by MimeMapping.
                    foreach (string ArchivoAdjunto in archivosAdjuntos)
                    {
                        if (!string.IsNullOrEmpty(ArchivoAdjunto) && File.Exists(ArchivoAdjunto.Trim()))
                        {
                            string rutaAdjunto = ArchivoAdjunto.Trim();
                            msg.AddAttachment(Path.GetFileName(rutaAdjunto),
                                Convert.ToBase64String(File.ReadAllBytes(rutaAdjunto)),
                                MimeMapping.GetMimeMapping(rutaAdjunto));
                        }
                    }

                    // Configuración de imágenes en el cuerpo del mensaje
                    if (!string.IsNullOrWhiteSpace(ParametrosEnvioCorreo["ImagenesAdjuntasMensaje"]))
                    {
                        string[] imagenAdjuntasMensaje =
                            ParametrosEnvioCorreo["ImagenesAdjuntasMensaje"].Split(new[] { '|' },
                                StringSplitOptions.RemoveEmptyEntries);

                        foreach (var imagenAdjuntarMensaje in imagenAdjuntasMensaje)
                        {
                            string[] imagenAdjuntarSplit =
                                imagenAdjuntarMensaje.Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                            var rutaImagen = imagenAdjuntarSplit[0];
                            var idContenido = imagenAdjuntarSplit.Length > 1 ? imagenAdjuntarSplit[1] : null;

                            if (File.Exists(rutaImagen))
                            {
                                // Inline images use the "inline" disposition and the content id
                                // from their entry, which matches the linked resources of the SMTP
                                // path.
                                msg.AddAttachment(Path.GetFileName(rutaImagen),
                                    Convert.ToBase64String(File.ReadAllBytes(rutaImagen)),
                                    MimeMapping.GetMimeMapping(rutaImagen),
                                    "inline", idContenido);
                            }
                        }
                    }

                    msg.AddCustomArgs(UniqueArguments);

                    // Wait blocks until SendGrid answers. A failure surfaces as an
                    // AggregateException, and that exception's message is what the catch below
                    // logs.
                    EjecutarEnviarCorreoAPIAsincronico(new SendGridClient(ParametrosEnvioCorreo["Credenciales"].Split(',')[1]), msg).Wait();
                }
                catch (Exception error)
                {
                    EscribirArchivosLogs.EscribirError(
                        "Error en EnviarCorreo =  " + error.Message + " | " + error.StackTrace,
                        "ErrorLogEnvioCorreo");
                    ProcesarEventos procesarEventos = new ProcesarEventos();
                    procesarEventos.ProcesarEventos(RutaPrincipal.EventoCorreo, RutaArchivoAEnviar: "",
                        encabezadoNomina: "_ _ _ _", NITProveedor: "", Mensaje: error.Message,
                        Detalles: error.StackTrace);

                    throw;
                }
            }
        }

        /// <summary>
        /// ConfigureAwait(false) lets the continuation run without the caller's context, so the
        /// blocking Wait above does not hold a context the continuation needs. The status code is
        /// logged whatever its value, and a non-success code is not treated as an error here.
        /// </summary>
        private async Task EjecutarEnviarCorreoAPIAsincronico(SendGridClient client, SendGridMessage msg)
        {
            Response response = await client.SendEmailAsync(msg).ConfigureAwait(false);
            EscribirArchivosLogs.EscribirError(
                $"Correo enviado {msg.Subject} |Con respuesta {response.StatusCode}",
                "LogEnvioCorreo");
        }
    }
}
