using AlbeNia.BaseDatos;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.MSAWS.Modelos;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Threading;

namespace AlbeNia.LibreriaC.MSAWS
{
    /// <summary>
    /// Clase que gestiona el procesamiento para realizar la consulta de resoluciones en el portal DIAN.
    /// </summary>
    public class AutomatizarConsultaResolucionesDian
    {
        #region Variables
        /// <summary>
        /// Holds one '|' separated configuration string per company, with the nit always in the
        /// first field. After the constructor, entries are unique by that nit.
        /// </summary>
        private List<string> listaNitsAConsultar;
        #endregion
        #region Parametros Ejecucion
        private readonly string rutaCarpetaSalida;
        #endregion

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="configuracionSQLiteProcesos">Ruta del archivo de configuración en disco</param>
        /// <param name="rutaCarpetaSalida">Ruta de la carpeta de salida</param>
        /// <exception cref="ArgumentNullException"></exception>
        public AutomatizarConsultaResolucionesDian(string configuracionSQLiteProcesos, string rutaCarpetaSalida)
        {
            this.rutaCarpetaSalida = (rutaCarpetaSalida != null) ? rutaCarpetaSalida : throw new ArgumentNullException(nameof(rutaCarpetaSalida));

            //Inicializar lista que contendrá los nits a los cuales se les consultará las resoluciones activas en la DIAN.
            listaNitsAConsultar = new List<string>();

            // The configuration file holds the path of a SQLite file, not its contents. If the
            // file is missing or empty, the default process connection is used instead.
            string rutaConfiguracionSQlite = File.Exists(configuracionSQLiteProcesos) ? LeerArchivos.LeerArchivoAString(configuracionSQLiteProcesos).Trim() : string.Empty;

            string cadenaConexionConFicheroSQlite = (!string.IsNullOrWhiteSpace(rutaConfiguracionSQlite) && File.Exists(rutaConfiguracionSQlite)) ? string.Format(RutaPrincipal.CadenaConexionSQlite, rutaConfiguracionSQlite) : RutaPrincipal.ConexionProcesosSQlite;
            EjecutarSelectSql ejecutarSelect = new();
            // Only active processes of type FEVP or NEVP are read. Column 0 is the raw
            // configuration and column 1 is the optional validarMetadata text.
            DataRow[] filasLeidas = ejecutarSelect.SeleccionarSelect($"SELECT campo209,validarMetadata FROM Procesos WHERE activarProceso='True' and (campo230 = 'FEVP' or campo230 = 'NEVP')", cadenaConexionConFicheroSQlite)?.Tables?[0].Select();

            #region Obtencion Identificadores
            if (filasLeidas is { Length: > 0 })
            {
                foreach (DataRow fila in filasLeidas)
                {
                    // Only production configurations are queried. Rows whose configuration does
                    // not contain "Productivo" are skipped.
                    if (fila[0].ToString().Contains("Productivo"))
                    {
                        // When validarMetadata is empty, one entry is built from the raw
                        // configuration. Otherwise each line of validarMetadata is taken as a
                        // ready-made entry.
                        if (string.IsNullOrWhiteSpace(fila?[1]?.ToString()))
                        {
                            string[] configuracionTemporal = fila[0].ToString().Split(new string[] { "&|" }, StringSplitOptions.None);
                            string configuracionLimpia = LimpiarDatosConfiguracion(configuracionTemporal);
                            listaNitsAConsultar.Add(configuracionLimpia);
                        }
                        else
                        {
                            // The text is split on Environment.NewLine only. Each line is expected
                            // to already follow the nit-first '|' layout.
                            string[] configuracionTemporal = fila?[1]?.ToString().Trim().Split(new string[] { Environment.NewLine }, StringSplitOptions.None);
                            listaNitsAConsultar.AddRange(configuracionTemporal);
                        }
                    }
                }
                // Duplicates are removed by nit only. The first entry seen for a nit wins, so row
                // order decides which credentials are kept.
                listaNitsAConsultar = listaNitsAConsultar.Distinct(new ComparadorConfiguraciones()).ToList();
            }
            #endregion
        }

        #region Metodos Auxiliares

        /// <summary>
        /// Limpia los datos de la configuración y los pasa a un string con formato para guardar en la base de datos.
        /// </summary>
        /// <param name="configuracionTemporal"></param>
        /// <returns></returns>
        private string LimpiarDatosConfiguracion(string[] configuracionTemporal)
        {
            string configuracionLimpia = string.Empty;
            // Each raw segment looks like "key|value", and only the value is kept. A missing
            // segment gives an empty field plus "|", so the field positions never shift.
            configuracionLimpia += configuracionTemporal.ElementAtOrDefault(1)?.Split('|')?.ElementAtOrDefault(1)?.Trim() + "|"; //NoTienda
            configuracionLimpia += configuracionTemporal?.ElementAtOrDefault(2)?.Split('|')?.ElementAtOrDefault(1)?.Trim() + "|"; //Usuario

            string passwordDesencriptado = configuracionTemporal.ElementAtOrDefault(3)?.Split('|')?.ElementAtOrDefault(1)?.Trim();

            configuracionLimpia += passwordDesencriptado + "|"; //Password

            // The output order is store, user, password, nit, and so on. ConsultarResoluciones
            // receives it split on '|', so this order must not change.
            configuracionLimpia += configuracionTemporal.ElementAtOrDefault(4)?.Split('|')?.ElementAtOrDefault(1)?.Trim() + "|"; //EmpresaNit
            configuracionLimpia += configuracionTemporal.ElementAtOrDefault(6)?.Split('|')?.ElementAtOrDefault(1)?.Trim() + "|"; //Tablabasesdatos
            configuracionLimpia += configuracionTemporal.ElementAtOrDefault(7)?.Split('|')?.ElementAtOrDefault(1)?.Trim() + "|"; //FTPRegistroInforme

            // Segment 18 is written before 17 on purpose: the output puts the FTP password ahead
            // of the FTP user.
            configuracionLimpia += configuracionTemporal.ElementAtOrDefault(18)?.Split('|')?.ElementAtOrDefault(1)?.Trim() + "|"; //RegistroFTPPass
            configuracionLimpia += configuracionTemporal.ElementAtOrDefault(17)?.Split('|')?.ElementAtOrDefault(1)?.Trim() + "|"; //RegistroFTPUsuario
            return configuracionLimpia;
        }

        #endregion

        /// <summary>
        /// Metodo que inicia el procesamiento y el ciclo de ejecuación del programa.
        /// </summary>
        public void IniciarProcesamiento(string configuracionSQLiteProcesos)
        {
            try
            {
                string rutaConfiguracionSQlite = File.Exists(configuracionSQLiteProcesos) ? LeerArchivos.LeerArchivoAString(configuracionSQLiteProcesos).Trim() : string.Empty;
                // Only the folder of the configured SQLite path is reused. The parameters database
                // is always the file Parametros_FEVP.db in that same folder.
                if (!string.IsNullOrWhiteSpace(rutaConfiguracionSQlite)) { rutaConfiguracionSQlite = Path.Combine(Path.GetDirectoryName(rutaConfiguracionSQlite), "Parametros_FEVP.db"); }
                string cadenaConexionConFicheroSQlite = (!string.IsNullOrWhiteSpace(rutaConfiguracionSQlite) && File.Exists(rutaConfiguracionSQlite)) ? string.Format(RutaPrincipal.CadenaConexionSQlite, rutaConfiguracionSQlite) : RutaPrincipal.ConexionParametrosFEVPSQlite;

                string cadenaConexionAWS = GuardarEventosProcesamiento.CadenaConexionConfigPrd;

                // If the marker file EjecutarConsultaResoluciones.ini exists, every company is
                // queried once and the marker is deleted. Without the marker, only companies with
                // resolutions expiring soon are queried.
                if (!File.Exists(Path.Combine(rutaCarpetaSalida, "EjecutarConsultaResoluciones.ini")))
                {
                    // This replaces the field itself, so calling the method again on the same
                    // instance works only on the already filtered list.
                    listaNitsAConsultar = FiltrarPorProximasAVencer(listaNitsAConsultar, cadenaConexionAWS);
                }
                else
                {
                    File.Delete(Path.Combine(rutaCarpetaSalida, "EjecutarConsultaResoluciones.ini"));
                }

                ConsultarResolucionesDIAN consultaResoluciones = new();
                foreach (var configuracionEmpresa in listaNitsAConsultar)
                {
                    consultaResoluciones.ConsultarResoluciones(configuracionEmpresa.Split('|'), cadenaConexionConFicheroSQlite, cadenaConexionAWS);
                    // Pauses 5 seconds between companies, so the total run time grows by 5 seconds
                    // per company.
                    Thread.Sleep(5000);
                }
            }
            catch (Exception error)
            {
                throw error;
            }
        }

        /// <summary>
        /// Filtra la lista de nits y configuraciones para consultar a una lista de nits y configuraciones cuyas resoluciones aún están activas.
        /// </summary>
        /// <param name="listaNitsAConsultar"></param>
        /// <param name="cadenaConexionAWS"></param>
        /// <exception cref="Exception"></exception>
        private List<string> FiltrarPorProximasAVencer(List<string> listaNitsAConsultar, string cadenaConexionAWS)
        {
            List<string> resultado = new();
            try
            {
                // ToDictionary throws on a repeated nit. The Distinct in the constructor is what
                // keeps the nits unique here.
                Dictionary<string, string> diccionarioNits = listaNitsAConsultar.ToDictionary(llave => llave.Split('|')[0].Trim(), valor => valor);
                EjecutarSelectSql EjecutarSelectSQL = new();
                // Selects nits with a resolution whose end date falls between five days ago and
                // today, both days included. Despite the method name, this covers resolutions that
                // have just ended, not ones that will end later.
                DataSet configuracionResolucionDIAN = EjecutarSelectSQL.SeleccionarSelect($"SELECT ObligadoNit FROM Resoluciones WHERE ResolucionFechaFin BETWEEN DATE_SUB(CURDATE(), INTERVAL 5 DAY) AND CURDATE() GROUP BY ObligadoNit;", cadenaConexionAWS);

                // The result table is read by the name "EjecucionSelect". A missing table or a
                // null result throws, and the error is rethrown.
                foreach (DataRow resolucionesAVencer in configuracionResolucionDIAN.Tables["EjecucionSelect"].Rows)
                {
                    string nitValidar = resolucionesAVencer["ObligadoNit"].ToString().Trim();
                    if (diccionarioNits.ContainsKey(nitValidar))
                    {
                        resultado.Add(diccionarioNits[nitValidar]);
                    }
                }
            }
            catch (Exception)
            {
                throw;
            }

            return resultado;
        }
    }

    /// <summary>
    /// Clase auxiliar que compara la configuración de base de datos por completa (solo verifica el nit)
    /// </summary>
    class ComparadorConfiguraciones : IEqualityComparer<string>
    {
        /// <summary>
        /// Two entries are equal when their first '|' field, trimmed, matches. All other fields are
        /// ignored.
        /// </summary>
        public bool Equals(string x, string y)
        {
            //Check whether the compared objects reference the same data.
            if (Object.ReferenceEquals(x, y)) return true;

            //Check whether any of the compared objects is null.
            if (Object.ReferenceEquals(x, null) || Object.ReferenceEquals(y, null))
                return false;

            // Checa si son iguales, solo por el Nit.
            return x.Split('|')[0].Trim() == y.Split('|')[0].Trim();
        }

        /// <summary>
        /// The hash must use the same trimmed nit as Equals, or Distinct would let duplicates
        /// through.
        /// </summary>
        public int GetHashCode(string configuracion)
        {
            // Chicka si el objeto es null
            if (Object.ReferenceEquals(configuracion, null)) return 0;

            // Obtiene el hash code de cada parametro
            int hasConfiguracion = configuracion.Split('|')[0].Trim().GetHashCode(); //Solo se verificará por nit

            return hasConfiguracion;
        }
    }
}
