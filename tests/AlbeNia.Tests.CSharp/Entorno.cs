using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using AlbeNia.Libreria;
using Xunit;
using Xunit.Abstractions;

// Once a test has rendered System.Web controls in this process (FevpNotificacionRechazados builds
// its mail table with HtmlTable), Mono's WCF clients no longer find their endpoints in the test's
// config: the DMS client tests run first, and the collections one at a time (xunit.runner.json).
[assembly: TestCollectionOrderer("AlbeNia.Tests.CSharp.OrdenColecciones", "AlbeNia.Tests.CSharp")]

namespace System.Runtime.CompilerServices
{
    // net48 lacks the attribute; the compiler only needs it to exist.
    [AttributeUsage(AttributeTargets.Method, Inherited = false)]
    internal sealed class ModuleInitializerAttribute : Attribute { }
}

namespace AlbeNia.Tests.CSharp
{
    /// <summary>
    /// Runs once, when the test assembly loads and before any test: settings that the code reads
    /// only once per process (GuardarEventosProcesamiento's HTTP clients from ApiUrlList.ini) point at
    /// the local stand-ins here.
    /// </summary>
    internal static class Entorno
    {
        internal const string UrlApi = "http://127.0.0.1:18600/";
        /// <summary>The HTTP stand-in (stubs/ApiNRA) on UrlApi, one per test process.</summary>
        internal static ApiNRA.ServidorApiNRA Api;

        [ModuleInitializer]
        internal static void Preparar()
        {
            // Another test process may hold the port for a while: wait for it (up to 3 minutes).
            for (int i = 0; Api == null && i < 180; i++)
                try { Api = new ApiNRA.ServidorApiNRA().Start(UrlApi); } catch (System.Net.Sockets.SocketException) { System.Threading.Thread.Sleep(1000); }
            Directory.CreateDirectory(RutaPrincipal.RutaConfigOConfigMSAWS);
            File.WriteAllLines(Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, "ApiUrlList.ini"), new[]
            {
                "NRAApi=" + UrlApi + "nra/|token-pruebas",
                "NRALog=" + UrlApi + "log/",
                "NRI=" + UrlApi + "nri/",
                "NRAApiCliente=" + UrlApi + "nra/|token-cliente",
                "NRWApiHalcon=" + UrlApi + "halcon/",
            });
        }
    }

    public class OrdenColecciones : ITestCollectionOrderer
    {
        public IEnumerable<ITestCollection> OrderTestCollections(IEnumerable<ITestCollection> colecciones) =>
            colecciones.OrderBy(c => c.DisplayName == "DMS" ? 0 : 1);
    }
}
