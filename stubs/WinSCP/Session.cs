// Stand-in for the WinSCP .NET assembly (SessionOptions, Protocol, Session, TransferOperationResult),
// which drives the WinSCP program and is not served here. Only what AlbeNia.Libreria's
// DescargarDesdeFTP.WINSCP_Descargararchivos calls: SFTP downloads, handed on to SSH.NET. As with
// WinSCP, Open refuses a server whose host key does not match SshHostKeyFingerprint
// ("ssh-rsa 2048 xx:xx:..." for MD5, or a base64 SHA-256 as the last word).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Renci.SshNet;

namespace WinSCP
{
    public enum Protocol
    {
        Sftp
    }

    public sealed class SessionOptions
    {
        public Protocol Protocol { get; set; }
        public string HostName { get; set; }
        public string UserName { get; set; }
        public string Password { get; set; }
        public string SshHostKeyFingerprint { get; set; }
    }

    public sealed class TransferOperationResult
    {
        internal readonly List<Exception> Failures = new List<Exception>();

        public bool IsSuccess => Failures.Count == 0;

        /// <summary>Throws the first failure of the transfer, if any.</summary>
        public void Check()
        {
            if (!IsSuccess) throw Failures[0];
        }
    }

    public sealed class Session : IDisposable
    {
        private SftpClient sftp;

        public void Open(SessionOptions sessionOptions)
        {
            string huella = (sessionOptions.SshHostKeyFingerprint ?? "").Trim().Split(' ').Last();
            if (huella.StartsWith("SHA256:", StringComparison.OrdinalIgnoreCase)) huella = huella.Substring(7);
            if (huella == "") throw new InvalidOperationException("SessionOptions.SshHostKeyFingerprint es obligatorio.");

            sftp = new SftpClient(sessionOptions.HostName, sessionOptions.UserName, sessionOptions.Password);
            sftp.HostKeyReceived += (s, e) => e.CanTrust = huella.Contains(":")
                ? string.Equals(e.FingerPrintMD5, huella, StringComparison.OrdinalIgnoreCase)
                : e.FingerPrintSHA256 == huella.TrimEnd('=');
            sftp.Connect();
        }

        /// <summary>
        /// Downloads remotePath (its file name may hold * and ? masks) to localPath, a file name or,
        /// ending in a separator or naming a folder, the folder to put the files in. remove deletes
        /// each downloaded remote file. Failures are collected, not thrown.
        /// </summary>
        public TransferOperationResult GetFiles(string remotePath, string localPath, bool remove)
        {
            if (sftp == null || !sftp.IsConnected) throw new InvalidOperationException("Session no abierta; llame antes a Open.");
            var resultado = new TransferOperationResult();
            int corte = remotePath.LastIndexOf('/');
            string carpeta = corte < 0 ? "." : remotePath.Substring(0, corte + 1);
            string mascara = remotePath.Substring(corte + 1);
            bool aCarpeta = localPath.EndsWith("\\") || localPath.EndsWith("/") || Directory.Exists(localPath);

            IEnumerable<string> nombres = new[] { mascara };
            if (mascara.IndexOfAny(new[] { '*', '?' }) >= 0)
            {
                var patron = new Regex("^" + Regex.Escape(mascara).Replace("\\*", ".*").Replace("\\?", ".") + "$");
                nombres = sftp.ListDirectory(carpeta).Where(f => f.IsRegularFile && patron.IsMatch(f.Name)).Select(f => f.Name).ToList();
                aCarpeta = true;
            }

            foreach (string nombre in nombres)
            {
                string remoto = carpeta == "." ? nombre : carpeta + nombre;
                string local = aCarpeta ? Path.Combine(localPath, nombre) : localPath;
                bool descargado = false;
                try
                {
                    using (var destino = File.Create(local))
                    {
                        sftp.DownloadFile(remoto, destino);
                    }
                    descargado = true;
                    if (remove) sftp.DeleteFile(remoto);
                }
                catch (Exception ex)
                {
                    // A failed download leaves no partial file behind.
                    if (!descargado && File.Exists(local)) File.Delete(local);
                    resultado.Failures.Add(ex);
                }
            }
            return resultado;
        }

        public void Dispose()
        {
            if (sftp == null) return;
            if (sftp.IsConnected) sftp.Disconnect();
            sftp.Dispose();
            sftp = null;
        }
    }
}
