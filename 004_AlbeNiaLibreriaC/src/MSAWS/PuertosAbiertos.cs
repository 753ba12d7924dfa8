/*
 * Probes two fixed host and port pairs over TCP and emails an HTML alert when either connection
 * fails. TelnetConexion returns an empty string when the connection opens and a descriptive line
 * on SocketException. IniciarProceo joins the two results with an HTML line break and sends them
 * over SMTP, and it returns 1 whether or not an alert was sent.
 */
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.Net.Sockets;
using System.Text;

namespace AlbeNia.LibreriaC.MSAWS;

public class PuertosAbiertos
{
    public int IniciarProceo()
    {
        string server = "";
        string script = "";

        server = TelnetConexion("bd-procesamiento.example", 33060);
        script = TelnetConexion("s3.amazonaws.com", 4430);

        if (!string.IsNullOrEmpty(server) || !string.IsNullOrEmpty(script))
        {
            EnviarNotificacion(string.Format("{0}{1}{2}", server, @"<br />", script));
        }

        return 1;
    }

    private static void EnviarNotificacion(string lineasTexto)
    {
        string Destinatario = "alertas@notificaciones.example";
        string Asunto = string.Format(@"ALERTA! - NRA - Notificacion Puertos Cerrados.");
        string msg = string.Join(@"<br />", lineasTexto);
        string template = LeerArchivos.LeerArchivoAString(RutaPrincipal.RutaConfigOEmail + "CorreoNotificacionPuertosCerradosPlantilla.html", Encoding.UTF8);
        // The template must accept {0} and {1}: {0} receives a fixed label and {1} receives the
        // failure lines.
        string mensajeHtml = string.Format(template, "Empresa Identificador", msg);
        Email.EnviarCorreos enviarCorreoEmpresa = new Email.EnviarCorreos("envios@notificaciones.example", Destinatario, null, null, Asunto, mensajeHtml, null, "25", "smtp.dreamhost.com", "SMTP_PASSWORD_PLACEHOLDER", "Notificación NRA");
        enviarCorreoEmpresa.EnviarCorreoSMTP();
    }

    private static string TelnetConexion(string host, int port)
    {
        string mensaje = "";
        TcpClient tc = null;
        try
        {
            // Only SocketException is caught, so any other exception from the constructor
            // propagates to the caller.
            tc = new TcpClient(host, port);
        }
        catch (SocketException)
        {
            mensaje = "Unknown host - " + host + " - Puerto: " + port;
            Console.WriteLine(mensaje);
            return mensaje;
        }
        return mensaje;
    }
}
