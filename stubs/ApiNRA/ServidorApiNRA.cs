// Stands in for the product's HTTP APIs that AlbeNia.Libreria's clients (GuardarEventosProcesamiento,
// URLs from configO\MSAWS\ApiUrlList.ini) call: the NRA API (/nra/), NRALog (/log/), the NRI indexer
// (/nri/) and Halcon (/halcon/). One System.Net.HttpListener on 127.0.0.1; answers are computed from
// each request and from what earlier requests left in the server (documents sent, ranges registered).
// In tests: new ServidorApiNRA().Start("http://127.0.0.1:18600/") ... Stop(); as a program:
// mono ApiNRA.exe <puerto>. Every request is kept in Solicitudes (method, path, body) for tests.
// The class is partial: each group of routes lives in its own file of this project as another
// partial piece that registers its routes through a static field, e.g.
//   private static readonly bool rutasX = Registrar("POST", "x/Ruta/(?<id>[^/]+)", (s, sol, m) => ...);
// (RutasNRA.cs: NRA API; RutasServicios.cs: NRALog, NRI, Halcon). Add new routes the same way.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Web.Script.Serialization;

namespace ApiNRA
{
    /// <summary>One request received: method, path without the leading '/', body.</summary>
    public class Solicitud
    {
        public string Metodo { get; set; }
        public string Ruta { get; set; }
        public string Cuerpo { get; set; }
        public byte[] Bytes { get; set; }
        public string Autorizacion { get; set; }
    }

    public partial class ServidorApiNRA
    {
        private delegate Tuple<int, string> Manejador(ServidorApiNRA servidor, Solicitud solicitud, Match m);

        private static List<Tuple<string, Regex, Manejador>> rutas;
        private static readonly JavaScriptSerializer json = new JavaScriptSerializer { MaxJsonLength = int.MaxValue };
        private readonly List<Solicitud> solicitudes = new List<Solicitud>();
        private HttpListener listener;

        /// <summary>Copy of every request received so far, in arrival order.</summary>
        public List<Solicitud> Solicitudes { get { lock (solicitudes) return solicitudes.ToList(); } }

        public static void Main(string[] args)
        {
            if (args.Length < 1) { Console.WriteLine("uso: ApiNRA.exe <puerto>"); return; }
            new ServidorApiNRA().Start($"http://127.0.0.1:{args[0]}/");
            Console.WriteLine($"http://127.0.0.1:{args[0]}/");
            Thread.Sleep(Timeout.Infinite);
        }

        private static bool Registrar(string metodo, string patron, Manejador manejador)
        {
            (rutas ??= new List<Tuple<string, Regex, Manejador>>()).Add(Tuple.Create(metodo, new Regex("^" + patron + "$", RegexOptions.IgnoreCase), manejador));
            return true;
        }

        public ServidorApiNRA Start(string prefijo)
        {
            listener = new HttpListener();
            listener.Prefixes.Add(prefijo);
            listener.Start();
            new Thread(Escuchar) { IsBackground = true }.Start();
            return this;
        }

        public void Stop() => listener?.Close();

        private void Escuchar()
        {
            while (listener.IsListening)
            {
                HttpListenerContext contexto;
                try { contexto = listener.GetContext(); } catch { return; }
                ThreadPool.QueueUserWorkItem(_ => Atender(contexto));
            }
        }

        private void Atender(HttpListenerContext contexto)
        {
            var memoria = new MemoryStream();
            contexto.Request.InputStream.CopyTo(memoria);
            var solicitud = new Solicitud
            {
                Metodo = contexto.Request.HttpMethod,
                Ruta = Uri.UnescapeDataString(contexto.Request.Url.AbsolutePath.TrimStart('/')),
                Bytes = memoria.ToArray(),
                Cuerpo = Encoding.UTF8.GetString(memoria.ToArray()),
                Autorizacion = contexto.Request.Headers["Authorization"],
            };
            lock (solicitudes) solicitudes.Add(solicitud);

            Tuple<int, string> respuesta;
            try
            {
                var ruta = rutas.Select(r => Tuple.Create(r, r.Item2.Match(solicitud.Ruta))).FirstOrDefault(r => r.Item1.Item1 == solicitud.Metodo && r.Item2.Success);
                respuesta = ruta == null ? Tuple.Create(404, Json(new { Message = "No HTTP resource was found that matches the request URI '" + solicitud.Ruta + "'." }))
                    : solicitud.Ruta.StartsWith("nra/", StringComparison.OrdinalIgnoreCase) && !TieneToken(solicitud) ? Tuple.Create(401, Json(new { Message = "Authorization has been denied for this request." }))
                    : ruta.Item1.Item3(this, solicitud, ruta.Item2);
            }
            catch (Exception ex)
            {
                respuesta = Tuple.Create(500, Json(new { Message = ex.Message }));
            }

            byte[] salida = Encoding.UTF8.GetBytes(respuesta.Item2 ?? "");
            contexto.Response.StatusCode = respuesta.Item1;
            contexto.Response.ContentType = "application/json; charset=utf-8";
            contexto.Response.ContentLength64 = salida.Length;
            contexto.Response.OutputStream.Write(salida, 0, salida.Length);
            contexto.Response.Close();
        }

        /// <summary>The NRA API requires a non-empty Bearer token.</summary>
        private static bool TieneToken(Solicitud solicitud) =>
            solicitud.Autorizacion != null && solicitud.Autorizacion.StartsWith("Bearer ") && solicitud.Autorizacion.Substring(7).Trim().Length > 0;

        private static string Json(object valor) => json.Serialize(valor);

        private static Tuple<int, string> Ok(object valor) => Tuple.Create(200, Json(valor));

        /// <summary>Parses a JSON body into dictionaries/arrays; null when it is not JSON.</summary>
        private static Dictionary<string, object> LeerJson(Solicitud solicitud)
        {
            try { return json.DeserializeObject(solicitud.Cuerpo) as Dictionary<string, object>; }
            catch { return null; }
        }
    }
}
