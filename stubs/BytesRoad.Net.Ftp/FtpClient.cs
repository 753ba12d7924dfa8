// Stand-in for BytesRoad.Net.Ftp (FtpClient, FtpItem, FtpResponse), which is not served here.
// Only the members that AlbeNia.Libreria calls (DescargarDesdeFTP, SubirAFTP), handing the work on
// to FluentFTP. Every call takes a timeout in milliseconds as its first argument; 0 or less keeps
// FluentFTP's default. Remote paths may come with Windows separators and are sent with "/".
using System;
using System.Linq;
using System.Net;
using FluentFTP;

namespace BytesRoad.Net.Ftp
{
    /// <summary>Kind of a listed entry. The callers download every entry whose type is not 0.</summary>
    public enum FtpItemType
    {
        Directory = 0,
        File = 1,
        SymbolicLink = 2
    }

    public sealed class FtpItem
    {
        public FtpItem(string name, FtpItemType itemType) { Name = name; ItemType = itemType; }

        public string Name { get; }
        public FtpItemType ItemType { get; }
    }

    public sealed class FtpResponse
    {
        public FtpResponse(int code, string text) { Code = code; Text = text; }

        public int Code { get; }
        public string Text { get; }
    }

    public class FtpClient
    {
        private FluentFTP.FtpClient cliente;
        private string servidor;
        private int puerto;

        /// <summary>True uses passive data connections (PASV), False active ones (PORT).</summary>
        public bool PassiveMode { get; set; }

        /// <summary>Keeps the server to reach; the session opens at Login, which sends the user and password.</summary>
        public FtpResponse Connect(int timeout, string server, int port)
        {
            Cerrar();
            servidor = server;
            puerto = port;
            return new FtpResponse(0, "");
        }

        public void Login(int timeout, string user, string password)
        {
            if (servidor == null) throw new InvalidOperationException("FtpClient.Login: no hay conexion; llame antes a Connect.");
            Cerrar();
            cliente = new FluentFTP.FtpClient(servidor, new NetworkCredential(user, password), puerto);
            cliente.Config.DataConnectionType = PassiveMode ? FtpDataConnectionType.AutoPassive : FtpDataConnectionType.AutoActive;
            if (timeout > 0)
            {
                cliente.Config.ConnectTimeout = timeout;
                cliente.Config.ReadTimeout = timeout;
                cliente.Config.DataConnectionConnectTimeout = timeout;
                cliente.Config.DataConnectionReadTimeout = timeout;
            }
            cliente.Connect();
        }

        /// <summary>Sends a raw command. A refusal from the server comes back as its reply, not as an exception.</summary>
        public FtpResponse SendCommand(int timeout, string command)
        {
            FtpReply respuesta = Sesion().Execute(command);
            int codigo;
            int.TryParse(respuesta.Code, out codigo);
            return new FtpResponse(codigo, respuesta.Message);
        }

        public FtpItem[] GetDirectoryList(int timeout) => Listar(Sesion().GetWorkingDirectory());

        public FtpItem[] GetDirectoryList(int timeout, string path) => Listar(Remota(path));

        public void ChangeDirectory(int timeout, string path) => Sesion().SetWorkingDirectory(Remota(path));

        public void GetFile(int timeout, string localFile, string remoteFile)
        {
            if (Sesion().DownloadFile(localFile, Remota(remoteFile), FtpLocalExists.Overwrite) == FtpStatus.Failed)
                throw new WebException("No se pudo descargar " + remoteFile);
        }

        public void PutFile(int timeout, string remoteFile, string localFile)
        {
            if (Sesion().UploadFile(localFile, Remota(remoteFile), FtpRemoteExists.Overwrite) == FtpStatus.Failed)
                throw new WebException("No se pudo subir " + localFile);
        }

        public void DeleteFile(int timeout, string remoteFile) => Sesion().DeleteFile(Remota(remoteFile));

        public void RenameFile(int timeout, string from, string to) => Sesion().Rename(Remota(from), Remota(to));

        /// <summary>Creates one folder; an existing folder is left as it is.</summary>
        public void CreateDirectory(int timeout, string path) => Sesion().CreateDirectory(Remota(path), false);

        public void Disconnect(int timeout) => Cerrar();

        private FtpItem[] Listar(string ruta) =>
            Sesion().GetListing(ruta)
                .Select(i => new FtpItem(i.Name, i.Type == FtpObjectType.Directory ? FtpItemType.Directory
                    : i.Type == FtpObjectType.Link ? FtpItemType.SymbolicLink : FtpItemType.File))
                .ToArray();

        private FluentFTP.FtpClient Sesion()
        {
            if (cliente == null || !cliente.IsConnected) throw new InvalidOperationException("FtpClient: no hay sesion; llame antes a Connect y Login.");
            return cliente;
        }

        private static string Remota(string ruta) => (ruta ?? "").Replace('\\', '/');

        private void Cerrar()
        {
            if (cliente == null) return;
            try { if (cliente.IsConnected) cliente.Disconnect(); }
            finally { cliente.Dispose(); cliente = null; }
        }
    }
}
