/*
 * Collects, in the constructor, the company configurations of active NEVP processes marked
 * Productivo from a processes SQLite database. IniciarProcesamiento then hands each configuration,
 * split on '|', to ConsultarResolucionesDIAN.ConsultarResoluciones. It passes a parameters SQLite
 * connection and the production configuration connection with it. Both methods take a small file
 * whose content is a database path, and each falls back to a fixed connection when that path is
 * blank or the file is missing.
 */
#region using

using AlbeNia.BaseDatos;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;

#endregion using

namespace AlbeNia.LibreriaC.MSAWS
{
    public class ResolucionGenericaNominaElectronica
    {
        #region Atributos

        /// <summary>
        /// Filled once in the constructor and deduplicated with ComparadorConfiguraciones; each
        /// entry is a '|'-separated configuration.
        /// </summary>
        private List<string> listaNitsAConsultar;

        private readonly string rutaCarpetaSalida;
        #endregion Atributos
        public ResolucionGenericaNominaElectronica(string configuracionSQLiteProcesos, string rutaCarpetaSalida)
        {
            this.rutaCarpetaSalida = rutaCarpetaSalida ?? throw new ArgumentNullException(nameof(rutaCarpetaSalida));
            listaNitsAConsultar = new List<string>();
            // The file's trimmed content is taken as the database path. If the file, its content
            // or that database is missing, ConexionProcesosSQlite is used instead.
            string rutaArchivoPrincipalSQlite = File.Exists(configuracionSQLiteProcesos) ? LeerArchivos.LeerArchivoAString(configuracionSQLiteProcesos).Trim() : string.Empty;		
            string RutaSqlite = !(string.IsNullOrWhiteSpace(rutaArchivoPrincipalSQlite) || !File.Exists(rutaArchivoPrincipalSQlite)) ? string.Format(RutaPrincipal.CadenaConexionSQlite, rutaArchivoPrincipalSQlite) : RutaPrincipal.ConexionProcesosSQlite;
            EjecutarSelectSql ejecutarSelect = new EjecutarSelectSql();
            // If the query yields null or no tables, filasProcesos is null and the list stays
            // empty.
            DataRow[] filasProcesos = ejecutarSelect.SeleccionarSelect("SELECT campo209,validarMetadata FROM Procesos WHERE activarProceso='True' and campo230 = 'NEVP'", RutaSqlite)?.Tables?[0].Select();
            if (filasProcesos != null && filasProcesos.Length > 0)
            {
                foreach (DataRow fila in filasProcesos)
                {
                    if (fila[0].ToString().Contains("Productivo"))
                    {
                        if(string.IsNullOrWhiteSpace(fila?[1]?.ToString())) //Compatibilidad con versiones anteriores...
                        {
                            // campo209 holds segments joined by "&|"; LimpiarDatosConfiguracion
                            // takes, from each segment it uses, the text after its first '|'.
                            string[] configuracionTemporal = fila[0].ToString().Split(new string[] { "&|" }, StringSplitOptions.None);                            
                            string configuracionExtraida = this.LimpiarDatosConfiguracion(configuracionTemporal);
                            listaNitsAConsultar.Add(configuracionExtraida);
                        }                        
                        else
                        {
                            // Here validarMetadata holds one configuration per line; empty lines
                            // between newlines become empty entries.
                            string[] configuracionTemporal = fila?[1]?.ToString().Trim().Split(new string[] { Environment.NewLine }, StringSplitOptions.None);
                            listaNitsAConsultar.AddRange(configuracionTemporal);
                        }
                    }
                }
                listaNitsAConsultar = listaNitsAConsultar.Distinct(new ComparadorConfiguraciones()).ToList();
            }
        }

        /// <summary>
        /// Registers the generic ranges (NC, ND, NI, NIA) of each payroll company, without asking DIAN, in
        /// Parametros_FEVP.db beside the configured SQLite file and in the configuration database.
        /// </summary>
        public void IniciarProcesamiento(string configuracionSQLiteProcesos)
        {
            // If the file holds C:\d\Procesos.db, this becomes C:\d\Parametros_FEVP.db; a blank or
            // missing result falls back to ConexionParametrosFEVPSQlite.
            string rutaConfiguracionSQlite = File.Exists(configuracionSQLiteProcesos) ? LeerArchivos.LeerArchivoAString(configuracionSQLiteProcesos).Trim() : string.Empty;
            if (!string.IsNullOrWhiteSpace(rutaConfiguracionSQlite)) { rutaConfiguracionSQlite = Path.Combine(Path.GetDirectoryName(rutaConfiguracionSQlite), "Parametros_FEVP.db"); }
            string cadenaConexionSQlite = (!string.IsNullOrWhiteSpace(rutaConfiguracionSQlite) && File.Exists(rutaConfiguracionSQlite)) ? string.Format(RutaPrincipal.CadenaConexionSQlite, rutaConfiguracionSQlite) : RutaPrincipal.ConexionParametrosFEVPSQlite;
            ConsultarResolucionesDIAN consultaResoluciones = new ConsultarResolucionesDIAN();
            foreach (string configuracionEmpresa in listaNitsAConsultar)
            {
                consultaResoluciones.ConsultarResoluciones(configuracionEmpresa.Split('|'), cadenaConexionSQlite, GuardarEventosProcesamiento.CadenaConexionConfigPrd, true);
            }
        }

        private string LimpiarDatosConfiguracion(string[] configuracionTemporal)
        {
            string configuracionExtraida = string.Empty;
            // Segments 1, 2, 3, 4, 6, 7, 18 and 17 are used in that order, each followed by '|'. A
            // missing segment or value adds an empty field, since null concatenates as empty.
            // Example: segment 1 "k| A " gives "A|", so the result always has eight fields and a
            // trailing '|', and splitting it later yields nine parts, the last empty.
            configuracionExtraida = configuracionExtraida + configuracionTemporal.ElementAtOrDefault(1)?.Split('|')?.ElementAtOrDefault(1)?.Trim() + "|";
            configuracionExtraida = configuracionExtraida + configuracionTemporal.ElementAtOrDefault(2)?.Split('|')?.ElementAtOrDefault(1)?.Trim() + "|";
            configuracionExtraida = configuracionExtraida + configuracionTemporal.ElementAtOrDefault(3)?.Split('|')?.ElementAtOrDefault(1)?.Trim() + "|";
            configuracionExtraida = configuracionExtraida + configuracionTemporal.ElementAtOrDefault(4)?.Split('|')?.ElementAtOrDefault(1)?.Trim() + "|";
            configuracionExtraida = configuracionExtraida + configuracionTemporal.ElementAtOrDefault(6)?.Split('|')?.ElementAtOrDefault(1)?.Trim() + "|";
            configuracionExtraida = configuracionExtraida + configuracionTemporal.ElementAtOrDefault(7)?.Split('|')?.ElementAtOrDefault(1)?.Trim() + "|";

            configuracionExtraida = configuracionExtraida + configuracionTemporal.ElementAtOrDefault(18)?.Split('|')?.ElementAtOrDefault(1)?.Trim() + "|";
            configuracionExtraida = configuracionExtraida + configuracionTemporal.ElementAtOrDefault(17)?.Split('|')?.ElementAtOrDefault(1)?.Trim() + "|";

            return configuracionExtraida;
        }
    }
}
