using AlbeNia.BaseDatos;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace AlbeNia.LibreriaC.MSAWS
{
    /// <summary>
    /// Loads queries and connection strings from a configuration file, looks each document read
    /// from the FE database up in the replica, and writes the ones the replica lacks to
    /// FacturasErpsAExportar.txt in the log folder.
    /// </summary>
    public class ValidarConsecutivosProcesados
    {
        private EjecutarSelectSql EjecutarSelect = new EjecutarSelectSql();
        private ConsultarProcesoNRA ConsultarProcesos = new ConsultarProcesoNRA();       
        public void IniciarProcesamiento(string rutaArchivoConfiguracion)
        {
            List<string> configuracion = LeerArchivos.LeerArchivoALista(rutaArchivoConfiguracion).ToList();
            ValidarConsecutivos(configuracion);
        }
        private void ValidarConsecutivos(List<string> parametros)
        {
            try
            {
                List<string> FacturasErpsAExportar = new List<string>();
                // The configuration must have at least five "name=value" lines in this fixed
                // order. Everything after the first '=' is the value.
                string consultaSQL = parametros[0].Split(new[] { '=' }, 2)[1];
                string consultaSQLData = parametros[1].Split(new[] { '=' }, 2)[1];
                string consultaSQLBdReplica = parametros[2].Split(new[] { '=' }, 2)[1];
                string cadenaConexionFE = parametros[3].Split(new[] { '=' }, 2)[1];
                string cadenaConexionFEPrd = parametros[4].Split(new[] { '=' }, 2)[1];

                //Buscar empresas activas para el proceso FEVP
                List<string> empresasSeleccionadas = ConsultarProcesos.CargarArchivoParametrosEjecucionProceso("FEVP");

                //Busca los datos generales de las empresas
                foreach (var empresaActual in empresasSeleccionadas)
                {
                    //Arma informacion de una empresa seleccionada
                    var lineaEmpresaProcesamiento = ConsultarProcesos.ConsultarProcesoRetorno(empresaActual);
                }

                DataSet dtSetAccion = EjecutarSelect.SeleccionarSelect(consultaSQLData, cadenaConexionFE);
                foreach (DataRow dataRowActual in dtSetAccion.Tables["EjecucionSelect"].Rows)
                {
                    String setting = dataRowActual["empresaIdentificador"].ToString();
                    // The replica query takes {0} company and {1} document number; a document it
                    // does not return is one to export again.
                    string documentoNumero = dataRowActual["documentoNumero"].ToString();
                    DataSet dtSetReplica = EjecutarSelect.SeleccionarSelect(string.Format(consultaSQLBdReplica, setting.Replace("'", "''"), documentoNumero.Replace("'", "''")), cadenaConexionFEPrd);
                    if (dtSetReplica.Tables["EjecucionSelect"]?.Rows.Count == 0)
                        FacturasErpsAExportar.Add(setting + "|" + documentoNumero);
                }
                System.IO.File.WriteAllLines(System.IO.Path.Combine(RutaPrincipal.RutaLog, "FacturasErpsAExportar.txt"), FacturasErpsAExportar);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

    }
}
