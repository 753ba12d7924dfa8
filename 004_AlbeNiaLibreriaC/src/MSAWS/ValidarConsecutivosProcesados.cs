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
    /// Loads queries and connection strings from a configuration file and reads companies and rows,
    /// but stores no result.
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
                // order. Only the text between the first and second '=' is kept, so a value that
                // itself contains '=' is truncated.
                string consultaSQL = parametros[0].Split('=')[1];
                string consultaSQLData = parametros[1].Split('=')[1];
                string consultaSQLBdReplica = parametros[2].Split('=')[1];
                string cadenaConexionFE = parametros[3].Split('=')[1];
                string cadenaConexionFEPrd = parametros[4].Split('=')[1];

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
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

    }
}
