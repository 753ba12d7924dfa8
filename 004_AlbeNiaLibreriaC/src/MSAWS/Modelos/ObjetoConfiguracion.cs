/*
 * Builds a settings object from a string array in fixed positional order: bucket, object,
 * destination path, extension, configuration, table, execution, database and an optional SQS
 * queue. Each entry may be "name=value" or a bare value.
 */
using System;
using System.Linq;
using AlbeNia.LibreriaC.Utilidades;

namespace AlbeNia.LibreriaC.MSAWS.Modelos
{
    public class ObjetoConfiguracion
    {
        public string Balde { get; set; }
        public string Objeto { get; set; }
        /// <summary>
        /// Computed on each read; for example, Balde "b" and Objeto "k.pdf" give "b/k.pdf".
        /// </summary>
        public string RutaOrigenCompelta => Balde + "/" + Objeto;
        public string RutaDestino { get; set; }
        public string Extension { get; set; }
        public string Configuracion { get; set; }
        public string Tabla { get; set; }
        public string Ejecucion { get; set; }
        public string BaseDatos { get; set; }
        public string ColaSQS { get; set; }

        public ObjetoConfiguracion(string[] datosConfiguacion)
        {
            try
            {
                // Fewer than eight entries, or a null array, leaves every property null with no
                // error.
                if (datosConfiguacion?.Length > 7)
                {
                    Balde = ExtraerConfiguracion(datosConfiguacion[0]);
                    Objeto = ExtraerConfiguracion(datosConfiguacion[1]);
                    RutaDestino = ExtraerConfiguracion(datosConfiguacion[2]);
                    Extension = ExtraerConfiguracion(datosConfiguacion[3]);
                    Configuracion = ExtraerConfiguracion(datosConfiguacion[4]);
                    Tabla = ExtraerConfiguracion(datosConfiguacion[5]);
                    Ejecucion = ExtraerConfiguracion(datosConfiguacion[6]);
                    BaseDatos = ExtraerConfiguracion(datosConfiguacion[7]);
                    // A ninth entry fills ColaSQS; more entries are ignored.
                    if (datosConfiguacion?.Length > 8)
                    {
                        ColaSQS = ExtraerConfiguracion(datosConfiguacion[8]);
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        /// <summary>
        /// A null entry throws NullReferenceException, which the constructor's catch throws again.
        /// </summary>
        private string ExtraerConfiguracion(string lineaConfiguracion)
        {
            // Entries with '=' go through SafeSubstring; the rest are only trimmed.
            return lineaConfiguracion.Contains("=") ? lineaConfiguracion.SafeSubstring("=").Trim() : lineaConfiguracion.Trim();
        }
    }
}
