using System.IO;
using System.Runtime.CompilerServices;
using AlbeNia.Libreria;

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

        [ModuleInitializer]
        internal static void Preparar()
        {
            Directory.CreateDirectory(RutaPrincipal.RutaConfigOConfigMSAWS);
            File.WriteAllLines(Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, "ApiUrlList.ini"), new[]
            {
                "NRAApi=" + UrlApi + "nra/|token-pruebas",
                "NRALog=" + UrlApi + "log/",
                "NRI=" + UrlApi + "nri/",
                "NRAApiCliente=" + UrlApi + "nra/",
                "NRWApiHalcon=" + UrlApi + "halcon/",
            });
        }
    }
}
