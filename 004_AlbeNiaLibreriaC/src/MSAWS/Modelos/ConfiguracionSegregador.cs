/*
 * Segregation settings: each entry ties a source folder and NIT to two destination folders and a
 * list of prefixes.
 */
namespace AlbeNia.LibreriaC.MSAWS.Modelos
{
    public class ConfiguracionSegregador
    {
        public ConfiguracionesSegregador[] Configuraciones { get; set; }
    }

    public class ConfiguracionesSegregador
    {
        public string CarpetaOrigen { get; set; }
        public string Nit { get; set; }
        public string CarpetaDestino1 { get; set; }
        public string CarpetaDestino2 { get; set; }
        public string[] Prefijos { get; set; }
    }
}
