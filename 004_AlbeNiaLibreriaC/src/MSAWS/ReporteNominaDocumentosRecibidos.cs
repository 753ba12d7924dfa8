/*
 * Builds a pipe-separated report comparing two folders of XML documents. Each folder's .xml files
 * are read into a DataSet and flattened into a field dictionary, and these dictionaries are keyed
 * by the document's NumeroSecuenciaXML_Numero value. The first folder's documents are then merged
 * with their matches from the second folder. Fields present in both folders hold 'first | second'.
 * Each merged document becomes a header line plus one line per side, and all lines are written to
 * the configured report path.
 */
using AlbeNia.BaseDatos;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Text;

namespace AlbeNia.LibreriaC.MSAWS
{
    public class ReporteNominaDocumentosRecibidos
    {
        private readonly AlbeNia.Libreria.ConsultarProcesoNRA ConsultarProcesos;
        private readonly EjecutarDeleteSql EjecutarDelete;
        private readonly EjecutarInsertSql EjecutarInsert;
        private readonly EjecutarSelectSql EjecutarSelectSQL;
        private List<string> ParametrosAEjecutar;
        private string cadenaConexionConfigurada;
        private readonly AlbeNia.Libreria.GuardarEventos EventosGuardar = new AlbeNia.Libreria.GuardarEventos();
        private readonly AlbeNia.Libreria.ProcesarEventos Eventos = new AlbeNia.Libreria.ProcesarEventos();
        private string claseActual = nameof(ReporteNominaDocumentosRecibidos);
        private string tipoProcesamiento = "Reporte";

        public ReporteNominaDocumentosRecibidos()
        {
            ConsultarProcesos = new AlbeNia.Libreria.ConsultarProcesoNRA();
            EjecutarDelete = new EjecutarDeleteSql();
            EjecutarInsert = new EjecutarInsertSql();
            EjecutarSelectSQL = new EjecutarSelectSql();
            ParametrosAEjecutar = new List<string>();
            cadenaConexionConfigurada = "";
            EventosGuardar = new AlbeNia.Libreria.GuardarEventos();
        }

        public void IniciarProcesamiento()
        {
            var parametros = LeerArchivos.LeerArchivoALista(System.IO.Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, "ReporteNominaDocumentoRecibidos.ini"));

            UTF8Encoding utf8WithoutBom = new UTF8Encoding(false);

            DirectoryInfo archivosProcesados = new DirectoryInfo(parametros[0].Split('=')[1]);
            Dictionary<string, Dictionary<string, string>> dictArchivosProcesadosAPI = ProcesarArchivos(archivosProcesados);

            DirectoryInfo archivosEnviadosNRA = new DirectoryInfo(parametros[1].Split('=')[1]);
            Dictionary<string, Dictionary<string, string>> dictArchivosProcesadosNRA = ProcesarArchivos(archivosEnviadosNRA);

            // Argument order matters: only documents from the first dictionary are kept, and their
            // values come first in merged fields.
            Dictionary<string, Dictionary<string, string>> FinalCasasSaas = AsociarDatosProcesados(dictArchivosProcesadosAPI, dictArchivosProcesadosNRA);

            ArmarReporteEnCSV(FinalCasasSaas, parametros[2].Split('=')[1]);

            EventosGuardar.EscribirEventosV1();
        }

        /// <summary>
        /// Writes three lines per document: a header, then the first value of every field, then the
        /// second value. The header is repeated for each document.
        /// </summary>
        private void ArmarReporteEnCSV(Dictionary<string, Dictionary<string, string>> dictArchivosProcesados, string rutaReporte)
        {
            ArrayList datosReporte = new ArrayList();
            foreach (var v in dictArchivosProcesados.Values)
            {
                datosReporte.Add(ConvertirDiccionarioALineaSeparada(v, 0, true));
                datosReporte.Add(ConvertirDiccionarioALineaSeparada(v, 0, false));
                datosReporte.Add(ConvertirDiccionarioALineaSeparada(v, 1, false));
            }
            if (datosReporte != null) EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacion(rutaReporte, datosReporte);
        }

        /// <summary>
        /// Builds a line with a '|' before each field. A merged field such as '1 | 2' yields the
        /// piece at posicion, even in the header row. Other fields yield the key in the header and
        /// the value otherwise. For {A:'x', B:'1 | 2'} the three rows are '|A|1 ', '|x|1 ' and '|x|
        /// 2'.
        /// </summary>
        private string ConvertirDiccionarioALineaSeparada(Dictionary<string, string> entry, int posicion, bool encabezado)
        {
            string miLinea = "";

            foreach (var item in entry)
            {
                if (item.Value.Contains('|')) //si tiene varios valores toma el de la posición indicada
                {
                    miLinea = miLinea + "|" + item.Value.Split('|')[posicion];
                }
                else
                {
                    if (encabezado) //ponemos en la cabecera el titulo del documento estandarizado
                        miLinea = miLinea + "|" + item.Key;
                    else
                        miLinea = miLinea + "|" + item.Value;
                }
            }

            return miLinea;
        }


        /// <summary>
        /// The indexer throws KeyNotFoundException when a document in the first set is missing from
        /// the second, and documents found only in the second set are dropped. Keys present in both
        /// get 'first | second', so position 0 holds the first folder's value and position 1 the
        /// second's.
        /// </summary>
        private Dictionary<string, Dictionary<string, string>> AsociarDatosProcesados(Dictionary<string, Dictionary<string, string>> dictArchivosProcesadosAPI, Dictionary<string, Dictionary<string, string>> dictArchivosProcesadosNRA)
        {
            Dictionary<string, Dictionary<string, string>> finalDic = new Dictionary<string, Dictionary<string, string>>();

            foreach (var key in dictArchivosProcesadosAPI)
            {
                Dictionary<string, string> intDic = new Dictionary<string, string>();

                Dictionary<string, string> valueEnviadosNRA = dictArchivosProcesadosNRA[key.Key];

                foreach (var valueIntermedio in key.Value)
                {
                    intDic.Add(valueIntermedio.Key, valueIntermedio.Value);
                }

                foreach (var valueFinal in valueEnviadosNRA)
                {
                    if (!intDic.ContainsKey(valueFinal.Key)) intDic.Add(valueFinal.Key, valueFinal.Value);
                    else intDic[valueFinal.Key] = intDic[valueFinal.Key] + " | " + valueFinal.Value;
                }

                finalDic.Add(key.Key, intDic);
            }

            return finalDic;
        }

        /// <summary>
        /// Reads only the top level of the folder, and only files whose extension is .xml in any
        /// letter case. A file without the NumeroSecuenciaXML_Numero field throws
        /// KeyNotFoundException. A later file with the same number is ignored, so the file
        /// enumerated first is kept.
        /// </summary>
        private Dictionary<string, Dictionary<string, string>> ProcesarArchivos(DirectoryInfo archivosAPI)
        {

            Dictionary<string, Dictionary<string, string>> tmpDic = new Dictionary<string, Dictionary<string, string>>();

            foreach (var file in archivosAPI.GetFiles()) // El resultado del api
            {
                if (file.Extension.Equals(".xml", StringComparison.InvariantCultureIgnoreCase))
                {
                    var cadena = LeerArchivos.LeerArchivoAString(file.FullName);
                    DataSet ds = new DataSet();

                    ds.ReadXml(file.FullName);

                    var dictIntermedio = ExportDataSetToCsvFile(ds);

                    if (!tmpDic.ContainsKey(dictIntermedio["NumeroSecuenciaXML_Numero"]))
                        tmpDic.Add(dictIntermedio["NumeroSecuenciaXML_Numero"], dictIntermedio);
                }
            }

            return tmpDic;

        }

        /// <summary>
        /// Returns true when the trimmed text ends with the closing tag, ignoring case; for
        /// example, '...&lt;/Nomina&gt; ' checked against 'nomina' gives true.
        /// </summary>
        private static bool TipoDocumento(string xml, string tipoDocumento)
        {
            return xml.Trim().EndsWith("</" + tipoDocumento + ">", StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>
        /// Convierte un dataset a un diccionario cuya llave es el nombre de la tabla y de la columna
        /// </summary>
        /// <param name="_DataSet">dataset a convertir</param>
        public Dictionary<string, string> ExportDataSetToCsvFile(DataSet _DataSet)
        {
            // Keys are TableName_ColumnName, and each value is the row's field as text. Add throws
            // ArgumentException when the key already exists, which happens when a table has a
            // second row.
            Dictionary<string, string> tmpDic = new Dictionary<string, string>();

            try
            {
                foreach (DataTable dt in _DataSet.Tables)
                {
                    foreach (DataRow dr in dt.Rows)
                    {
                        foreach (DataColumn column in dt.Columns)
                        {
                            if (!tmpDic.ContainsKey(column.ColumnName.ToString()))
                                tmpDic.Add(dt.TableName + "_" + column.ColumnName.ToString(), dr[column.ColumnName.ToString()].ToString());
                            else
                                tmpDic.Add(dt.TableName + "_" + column.ColumnName.ToString(), dr[column.ColumnName.ToString()].ToString());
                        }
                    }
                }

            }
            catch (Exception e)
            {
                throw e;
            }

            return tmpDic;
        }
    }
}
