/*
 * Loads schema field descriptions from a '|'-delimited data file into the Esquema_Facturas table,
 * one INSERT per line. It then renders selected rows of that table as an HTML report.
 * IniciarProcesamiento runs the steps in order: it reads the data file path from the
 * configuration, reads the data lines, inserts them, and then builds the report. The report is
 * built even when reading or inserting failed, because those failures are swallowed.
 */
using AlbeNia.BaseDatos;
using System;
using System.Collections;
using System.Data;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;

namespace AlbeNia.LibreriaC.MSAWS
{
    public class PoblarEsquemas
    {
        /// <summary>
        /// Set by CargarArchivoConfiguracion and read by IniciarProcesamiento.
        /// </summary>
        string rutaDatos = "";
        readonly EjecutarInsertSql EjecutarInsert = new EjecutarInsertSql();


        public void CargarArchivoConfiguracion(string rutaArchivoConfiguracion)
        {
            var datos = LeerArchivos.LeerArchivoAArrayList(rutaArchivoConfiguracion);
            // The path comes from the second line of the configuration, with the "RutaArchivo="
            // prefix removed.
            rutaDatos = datos[1].ToString().Replace("RutaArchivo=", "").Trim();
                     
        }
        public void IniciarProcesamiento(string rutaArchivoConfiguracion)
        {
            CargarArchivoConfiguracion(rutaArchivoConfiguracion);
            var ListDatosEsquema = LeerArchivoDatosEsquemas(rutaDatos);

            ArmarInsertDatos(ListDatosEsquema);
            ArmarReporte();
        }
        private ArrayList LeerArchivoDatosEsquemas(string rutaArchivoEsquemas)
        {
            ArrayList datos = new ArrayList();
            // Any read error is swallowed and leaves an empty list, so nothing is inserted.
            try
            {
                datos = LeerArchivos.LeerArchivoAArrayList(rutaArchivoEsquemas);
            }
            catch (Exception)
            {
            }
            return datos;
        }

        private void ArmarInsertDatos(ArrayList datosLeidos)
        {
            try
            {
                foreach (string lectura in datosLeidos)
                {

                    var s = "INSERT INTO `AlbeNia_Configuracion`.`Esquema_Facturas`(IdDian,NameSpace,Campo,Descripcion,T,F,Tamano,Padre,Ocurrencia,TagAlbeNia,TagActual,Responsable,Observacion,Valor,Xpath)VALUES";
                    string[] rutaShare = lectura.Split('|');
                    string v = "";
                    foreach (string item in rutaShare)
                    {
                        // Each field is trimmed, has its backslashes and double quotes doubled, is
                        // wrapped in double quotes, and is followed by a comma.
                        v += "\"" + item.Trim().Replace("\\", "\\\\").Replace("\"", "\"\"") + "\"" + ",";
                    }
                    // Dropping the last four characters removes an empty final field and the comma
                    // before it. Data lines are therefore expected to end with '|': "a|b|" yields
                    // ("a","b"). The table has 15 columns, so each line needs 15 fields plus that
                    // trailing pipe.
                    s += "(" + v.SafeSubstring(0, v.Length - 4) + ")";

                    // An exception on any line is swallowed and stops the remaining inserts.
                    var resultado = EjecutarInsert.SeleccionarInsert(s, GuardarEventosProcesamiento.CadenaConexionConfigPrd);
                    Console.WriteLine(resultado);
                }
            }
            catch (Exception)
            {
            }
        }

        private void ArmarReporte()
        {
            // Rows whose Responsable is 'Adaptador' are excluded, and TagAlbeNia is recomputed as
            // "@" followed by IdDian.
            var consulta = "SELECT IdDian,Campo,Descripcion,Ocurrencia,concat(\"@\",IdDian) TagAlbeNia, Observacion FROM `AlbeNia_Configuracion`.`Esquema_Facturas` WHERE Responsable != 'Adaptador'";
            string tbodyDatos = "";
            EjecutarSelectSql e = new EjecutarSelectSql();
            var datos = e.SeleccionarSelect(consulta, GuardarEventosProcesamiento.CadenaConexionConfigPrd);
            int consecLectura = 0;
            foreach (DataRow row in datos.Tables["EjecucionSelect"].Rows)
            {
                // The first value is a running row number starting at 1.
                var datosCampos = new ArrayList()
                {
                    (++consecLectura).ToString()
                };               
                datosCampos.Add(row["IdDian"].ToString().Trim());
                datosCampos.Add(row["Campo"].ToString().Trim());
                datosCampos.Add(row["Descripcion"].ToString().Trim());
                datosCampos.Add(row["Ocurrencia"].ToString().Trim());
                datosCampos.Add(row["TagAlbeNia"].ToString().Trim());
                datosCampos.Add(row["Observacion"].ToString().Trim());
                tbodyDatos += ArmarTablaHTML(datosCampos);
            }
            var contenidoHTML = LeerArchivos.LeerArchivoAString(RutaPrincipal.RutaConfigOConfigMSAWS + "\\CSS\\Table\\data-table.html");
            // The template's {0} receives all rows, so any other braces in the template must be
            // doubled or string.Format throws.
            contenidoHTML = string.Format(contenidoHTML, tbodyDatos);
            EscribirArchivos.EscribirArchivoNombreFijo(RutaPrincipal.RutaConfigOConfigMSAWS + "\\CSS\\Table\\esquemaFactura.html", contenidoHTML, System.Text.Encoding.UTF8);
        }
        private String ArmarTablaHTML(ArrayList campos)
        {
            string tRowFilaNormal = "";
            System.Text.StringBuilder tColumnasDatos = new System.Text.StringBuilder();
            // Each row begins with an empty cell, giving eight cells: blank, number and six
            // fields.
            tColumnasDatos.Append("<td></td>");
                         
            foreach (string row in campos)
            {                
                    tColumnasDatos.Append("<td>");
                        tColumnasDatos.Append(row.Trim());
                    tColumnasDatos.Append("</td>");                                               
            }
            tRowFilaNormal = "<tr>" + tColumnasDatos.ToString() + " </tr>";
           

            return tRowFilaNormal;
        }


    }
}
