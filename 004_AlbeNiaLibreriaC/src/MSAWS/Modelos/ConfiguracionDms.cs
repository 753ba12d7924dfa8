/*
 * Parses one '|'-separated line into a company NIT, input folder, environment and configuration,
 * with defaults for the last two. For example, "900|in" gives EmpresaNit "900", RutaCarpetaEntrada
 * "in", Ambiente "Pruebas" and Configuracion "".
 */
using System;

namespace AlbeNia.LibreriaC.MSAWS.Modelos
{
    public class ConfiguracionDMS
    {
        public ConfiguracionDMS(string datosConfiguacion)
        {
            if (string.IsNullOrWhiteSpace(datosConfiguacion))
            {
                throw new ArgumentException($"Variable {nameof(datosConfiguacion)} es nula o vacia.");
            }
            // A '|' guarantees at least two parts, so indexes 0 and 1 always exist; "|" alone
            // gives two empty strings.
            if (!datosConfiguacion.Contains("|"))
            {
                throw new ArgumentException($"Variable {nameof(datosConfiguacion)} no contiene formato correcto.Falta |");
            }
            try
            {
                var datosConfiguacionSeparados = datosConfiguacion.Split('|');
                EmpresaNit = datosConfiguacionSeparados[0];
                RutaCarpetaEntrada = datosConfiguacionSeparados[1];
                // Parts beyond the fourth are ignored.
                Ambiente = datosConfiguacionSeparados.Length > 2 ? datosConfiguacionSeparados[2] : "Pruebas";
                Configuracion = datosConfiguacionSeparados.Length > 3 ? datosConfiguacionSeparados[3] : "";

            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        public string EmpresaNit { get;}
        public string RutaCarpetaEntrada { get;}
        public string Ambiente { get;}
        public string Configuracion { get; }
    }
}
