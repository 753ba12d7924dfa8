/*
 * Settings models: ConfiguracionClasificador holds an array of Configuraciones, each pairing a
 * base and destination path with NIT strings and an ERP id.
 */
using System.Collections.Generic;

namespace AlbeNia.LibreriaC.MSAWS.Modelos
{
    /// <summary>
    /// Inherits the Configuraciones array and adds a connection string and a select query.
    /// </summary>
    public class ConfiguracionAsignador : ConfiguracionClasificador
    {
        public string ConexionString { get; set; }
        public string SelectQuery { get; set; }
    }
    public class ConfiguracionClasificador
    {
        public Configuraciones[] Configuraciones { get; set; }
    }

    public class Configuraciones
    {
        public string RutaBase { get; set; }
        public string RutaDestino { get; set; }
        public List<string> Nits { get; set; }
        public string ERPId { get; set; }
    }
}
