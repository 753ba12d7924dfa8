using AlbeNia.BaseDatos;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Text;

namespace AlbeNia.LibreriaC.MSAWS
{
    /// <summary>
    /// Clase que Gestiona el procesamiento de balanceo de archivos recibidos en el nodo de origen.
    /// </summary>
    public class BalanceadorArchivos
    {
        private readonly EjecutarSelectSql EjecutarSelectSQL;
        /// <summary>
        /// Each line is "name=originFolder|parts|decode|unsignedFolder|table|nit[|copyPdf]". Only
        /// the text after the first '=' is read.
        /// </summary>
        private readonly System.Collections.Generic.List<string> ParametrosAEjecutar;
        private readonly string claseActual = nameof(BalanceadorArchivos);

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="rutaArchivoConfiguracion">Ruta del archivo de configuración en disco</param>
        public BalanceadorArchivos(string rutaArchivoConfiguracion)
        {
            EjecutarSelectSQL = new EjecutarSelectSql();

            // If loading fails, the error is only logged and the list stays null.
            // IniciarProcesamiento then throws, and that error is logged too.
            try { ParametrosAEjecutar = LeerArchivos.LeerArchivoALista(rutaArchivoConfiguracion); }
            catch (Exception error) { EscribirArchivosLogs.EscribirError($"Error Cargando Configuracion: {error.Message}", claseActual); }
        }

        /// <summary>
        /// Metodo que inicia el procesamiento y realiza la copia en las carpetas de destino de los archivos enviados en el nodo de origen.
        /// </summary>
        public void IniciarProcesamiento()
        {
            try
            {
                // This counter is not reset between configuration lines, yet it indexes into each
                // line's own file array. After the first line, the loops start at an offset left
                // over from the previous one.
                int recorrido = 0; //Variable contador dentro da carpeta de los archivos a bolear pero de forma global en general
                foreach (string variables in ParametrosAEjecutar)
                {
                    string variablesconParametros = (variables.Split('=')[1]);
                    int dosificador = Convert.ToInt32(variablesconParametros.Split('|')[1].Trim());
                    string rutaOrigen = variablesconParametros.Split('|')[0].Trim();
                    string[] archivos = Directory.GetFiles(rutaOrigen);
                    bool decodificarArchivo = Convert.ToBoolean(variablesconParametros.Split('|')[2].Trim());
                    string rutaGuardarArchivoSinFirma = variablesconParametros.Split('|')[3].Trim();
                    string tablaBD = variablesconParametros.Split('|')[4].Trim();
                    string empresaNit = variablesconParametros.Split('|')[5].Trim();
                    bool copiarEnCopiaPdf = Convert.ToBoolean(variablesconParametros.Split('|').ElementAtOrDefault(6));
                    // For example, 10 files split into 3 parts gives ceiling(10/3) = 4 per part,
                    // so the parts get 4, 4 and 2 files. A part count of zero throws a
                    // DivideByZeroException.
                    decimal cantidadArchivosPorBalancear = CantidadArchivosPorBalancear(archivos, dosificador);

                    for (int i = 1; i <= dosificador; i++)
                    {
                        // Destination folders are named by adding the part number to the origin
                        // path, for example "C:\in" becomes "C:\in1", "C:\in2" and so on.
                        string ruta = rutaOrigen + i.ToString();
                        // The end limit is fixed when the inner loop starts, and recorrido
                        // advances together with j. This makes each part pick up where the
                        // previous one stopped.
                        for (int j = recorrido, limite = ValidarLimite(recorrido, archivos, cantidadArchivosPorBalancear); j < limite; j++)
                        {
                            ProcesarArchivos(decodificarArchivo, archivos, j, ruta, rutaGuardarArchivoSinFirma, tablaBD, empresaNit, copiarEnCopiaPdf);
                            recorrido++;
                        }
                    }
                }
            }
            catch (Exception error)
            {
                EscribirArchivosLogs.EscribirError($"Error al Balancear Archivos: {error.Message}", claseActual);
            }
        }

        #region Metodos Auxiliares

        /// <summary>
        /// Calcula el conteo de los archivos que serán balanceados.
        /// </summary>
        /// <param name="archivos"></param>
        /// <param name="dosificador"></param>
        /// <returns></returns>
        private decimal CantidadArchivosPorBalancear(string[] archivos, Int32 dosificador)
        {
            // Uses decimal so the division is exact before rounding up.
            return Math.Ceiling(Convert.ToDecimal(archivos.Length) / Convert.ToDecimal(dosificador));
        }

        /// <summary>
        /// Valida el limite máximo de archivos a procesar por turno del balanceador.
        /// </summary>
        /// <param name="valor"></param>
        /// <param name="archivos"></param>
        /// <param name="cantidad"></param>
        /// <returns></returns>
        private int ValidarLimite(int valor, string[] archivos, decimal cantidad)
        {
            // The limit is capped at the file count, so the last part takes whatever is left.
            int limite = valor + Convert.ToInt32(cantidad);

            if (limite > archivos.Length)
            {
                limite = archivos.Length;
            }

            return limite;
        }

        /// <summary>
        /// Decodifica, realiza la copia y elimina el archivo.
        /// </summary>
        /// <param name="decodificarArchivo"></param>
        /// <param name="archivos"></param>
        /// <param name="j"></param>
        /// <param name="rutaDestino"></param>
        private void ProcesarArchivos(bool decodificarArchivo, string[] archivos, int j, string rutaDestino, string rutaArchivoSinFirma, string tablaBD, string empresaNit, bool copiarEnCopiaPdf)
        {
            try
            {
                string pathArchivoDestino = Path.Combine(rutaDestino, Path.GetFileName(archivos[j]));
                if (!Directory.Exists(rutaDestino)) { Directory.CreateDirectory(rutaDestino); }
                if (decodificarArchivo)
                {
                    // The source file holds Base64 text. The decoded content is written as UTF-8
                    // without a byte order mark.
                    string archivoDecodificado = LeerArchivos.LeerArchivoAString(archivos[j]).DecodificarBase64();
                    EscribirArchivos.EscribirArchivoNombreFijo(pathArchivoDestino, archivoDecodificado, new UTF8Encoding(false)); //Escribe el archivo en el nodo de destino

                    if (copiarEnCopiaPdf)
                    {
                        GuardarArchivoSinFirma(rutaArchivoSinFirma, archivoDecodificado, archivos[j], tablaBD, empresaNit); //Guarda el archivo sin firma.
                    }
                }
                else
                {
                    File.Copy(archivos[j], pathArchivoDestino, true); //Copia en nodo de destino
                }

                // The source file is deleted only after the write or copy succeeds. Any exception
                // skips the delete and leaves the file in place for the next run.
                File.Delete(archivos[j]);// Elimina el archivo en el nodo de origen
            }
            catch (Exception error)
            {
                EscribirArchivosLogs.EscribirError($"Error al Procesar Archivos: {error.Message}", claseActual);
            }
        }

        /// <summary>
        /// Método para guardar la copia del archivo sin firmar.
        /// </summary>
        /// <param name="rutaArchivoSinFirma"></param>
        /// <param name="archivoDecodificado"></param>
        /// <param name="archivoAProcesar"></param>
        private void GuardarArchivoSinFirma(string rutaArchivoSinFirma, string archivoDecodificado, string archivoAProcesar, string tablaBD, string empresaNit)
        {
            try
            {
                if (!string.IsNullOrEmpty(rutaArchivoSinFirma))
                {
                    #region Obtener Archivo SIN Firma
                    var documentoNumero = Path.GetFileNameWithoutExtension(archivoAProcesar);

                    // tablaBD comes straight from configuration. Only the nit and the document
                    // number are escaped.
                    string consultaDocumento = $"SELECT documentoArchivoNombreXML FROM {tablaBD} WHERE empresaIdentificador = '{EscaparValorSql(empresaNit)}' AND documentoNumero= '{EscaparValorSql(documentoNumero)}'; ";

                    string documentoArchivoNombre = string.Empty;

                    DataSet conjuntoResoluciones = EjecutarSelectSQL.SeleccionarSelect(consultaDocumento, GuardarEventosProcesamiento.CadenaConexionFEPrd);
                    foreach (DataRow documentoActual in conjuntoResoluciones.Tables["EjecucionSelect"].Rows)
                    {
                        // If several rows match, the last one wins. If none match, the name stays
                        // empty and the file is saved as "_SinFirma.xml".
                        documentoArchivoNombre = documentoActual["documentoArchivoNombreXML"].ToString();
                    }
                    #endregion

                    rutaArchivoSinFirma = Path.Combine(rutaArchivoSinFirma, documentoArchivoNombre + "_SinFirma.xml");
                    EscribirArchivos.EscribirArchivoNombreFijo(rutaArchivoSinFirma, archivoDecodificado, new UTF8Encoding(false)); //Escribe el archivo en el nodo de destino
                }
            }
            catch (Exception error)
            {
                EscribirArchivosLogs.EscribirError($"Error al Guardar Archivos Sin Firma: {error.Message}", claseActual);
            }
        }

        /// <summary>
        /// Escapa un valor para usarlo dentro de una cadena literal SQL.
        /// </summary>
        /// <param name="valor"></param>
        /// <returns></returns>
        private static string EscaparValorSql(string valor)
        {
            // Doubles backslashes before quotes, so the escapes added for quotes are not doubled
            // again.
            return valor?.Replace("\\", "\\\\").Replace("'", "''");
        }

        #endregion
    }



}
