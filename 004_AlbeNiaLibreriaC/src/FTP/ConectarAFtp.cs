using System;
using BytesRoad.Net.Ftp;
using AlbeNia.Libreria;

namespace AlbeNia.LibreriaC.FTP
{
    /// <summary>
    /// Proxy para conectar al FTP y para estandarizar el consumo.
    /// </summary>
    public class ConectarAFtp
    {
        /// <summary>
        /// Método para conectarse a un FTP con la libreria BytesRoad.Net.
        /// </summary>
        /// <param name="servidorFTP">Servidor FTP.</param>
        /// <param name="puertoFTP">Puerto del servidor FTP.</param>
        /// <param name="usuarioFTP">Usuario de acceso al FTP.</param>
        /// <param name="contrasenaFTP">Contraseña de acceso al FTP.</param>
        /// <param name="timeOut">Tiempo de conexion en MS.</param>
        /// <param name="modoActivo">True si el modo es: FtpConnectionMode.Passive, False si el modo es: FtpConnectionMode.Active.</param>
        /// <returns>"Conexión establecida con exito." si puede conectarse, retorna mensaje de error si presenta alguna falla en la conexión.</returns>
        public string ConectarFTP(string servidorFTP, int puertoFTP, string usuarioFTP, string contrasenaFTP, int timeOut, bool modoActivo)
        {
            try
            {
                // PassiveMode receives modoActivo as given, so true selects passive mode, matching
                // the parameter doc despite the name.
                var ftpDestino = new FtpClient
                {
                    PassiveMode = modoActivo,
                };

                // Login blocks for up to timeOut milliseconds.
                ftpDestino.Connect(timeOut, servidorFTP, puertoFTP);
                ftpDestino.Login(timeOut, usuarioFTP, contrasenaFTP);

                return "Conexión establecida con exito.";
            }
            catch (Exception e)
            {
                // Every failure is logged and then turned into a returned message, so callers
                // detect success only by comparing the text with the success string.
                var EscribirError = new ProcesarEventos();
                EscribirError.ProcesarEventos(RutaPrincipal.EventoError, string.Empty, "_ _ _ _ _ _", e.Message, e.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);

                return e.Message;
            }
        }
    }
}
