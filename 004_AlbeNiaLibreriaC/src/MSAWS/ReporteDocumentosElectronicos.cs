using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;

namespace AlbeNia.LibreriaC.MSAWS
{
    /// <summary>
    /// Builds CSV reports from text document files, then moves each read file into a folder of
    /// reported documents so it is not reported twice.
    /// </summary>
    public class ReporteDocumentosElectronicos
    {
        private ArrayList datosReporte = new ArrayList();

        public void IniciarProcesamiento(string rutaArchivoConfiguracion)
        {
            List<string> parametros = LeerArchivos.LeerArchivoALista(rutaArchivoConfiguracion);
            GenerarReporte(parametros);
        }

        /// <summary>
        /// Metodo para generar reportes de docuemntos procesados
        /// </summary>
        /// <param name="parametros">variables dentro de los archivos que se reportaran</param>
        private void GenerarReporte(List<string> parametros)
        {
            string reporteDocumentos = "";
            List<string> list = new List<string>();
            string DocumentoOrigen = parametros[0].Split('=')[1]; //D:\Revisado\"
            // A name marked with '*' is collected as a multi-line value; one without it adds its
            // second word to the fixed part of every row of the file.
            string[] variablesReporte = parametros[1].Split('=')[1].Split('|'); //InvoiceTypeCode | IssueDate | * | Numero |* |CustomizationID | ProfileExecutionID
            string ReporteDestino = parametros[2].Split('=')[1]; //D:\Reportes\"
            string DocumentosCuyaInformacionSeReporto = parametros[3].Split('=')[1]; //D:\DocumentosReportados\"
            string PrefijoReporte = parametros[4].Split('=')[1]; // Reporte_
            string[] ListadoInformacionAValidar = parametros[5].Split('=')[1].Split('|');//"Inicio","Firma","OtrosDocumentos","--Factura"
            string separadorParaLinea = parametros[6].Split('=')[1]; //;
            // The .ini gives the lines per record; one is subtracted so it becomes the extra
            // offset. With 3, k advances by 2 plus the loop's 1.
            int numeroLineasDeInformacionPorRegistro = Convert.ToInt32(parametros[7].Split('=')[1]) - 1;

            // The stamp has hours and seconds but no minutes, so two reports in the same hour can
            // get the same name.
            string nombreArchivoReporte = "Reporte_" + Convert.ToString(DateTime.Now.ToString("yyyyMMddHHss")) + ".csv";

            datosReporte.Add(PrefijoReporte); // Encabezado del reporte

            ProcesarArchivos.ValidarDirectorio(DocumentoOrigen.Replace(@"*", ""));
            ProcesarArchivos.ValidarDirectorio(ReporteDestino);
            ProcesarArchivos.ValidarDirectorio(DocumentosCuyaInformacionSeReporto);

            try
            {
                string[] tmpArchivosEnDirActual = Directory.GetFiles(DocumentoOrigen, "*.*", SearchOption.AllDirectories);
                int i = 0;
                foreach (string uBLOrigen in tmpArchivosEnDirActual)
                {
                    // The check looks at the file name directly under the reported folder, while
                    // the copy below goes into two subfolder levels.
                    if (!File.Exists(DocumentosCuyaInformacionSeReporto + uBLOrigen.Split('\\', '/')[uBLOrigen.Split('\\', '/').Length - 1])) //Se valida que el archivo no exista donde se Cuarda la Informacion reportada para asi no repetir la misma informacion.
                    {
                        ArrayList DocumentoPSD = LeerArchivos.LeerArchivoAArrayList(uBLOrigen);

                        int lineainicio = 0;
                        try
                        {
                            // The marker "InIcIo" is tried first, then "Inicio"; with neither,
                            // reading starts at line 0.
                            lineainicio = DocumentoPSD.IndexOf("InIcIo");
                            if (lineainicio < 0) lineainicio = DocumentoPSD.IndexOf("Inicio");//Para compatibilidad
                            if (lineainicio < 0) lineainicio = 0;

                        }
                        catch (Exception)
                        {
                            lineainicio = 0;
                        }


                        //consulta la palabra si existe 1 vez la muestra si existe mas veces muestra las diferentes lineas dentro del documento.
                        for (int h = lineainicio; h < DocumentoPSD.Count - 1; h++) // recorro el documento buscando los registros
                        {
                            for (int x = 0; x < variablesReporte.Length; x++) // recorro las variables de la configuracion
                            {
                                if (variablesReporte[x].Replace(@"*", "") == DocumentoPSD[h].ToString().Split(' ')[0]) // reviso si existe la variable de la configuracion dentro del documeto.
                                {
                                    if (variablesReporte[x].Contains("*"))//revisa si esta marcada como salto de linea.
                                    {
                                        list.Add(DocumentoPSD[h].ToString().Replace(DocumentoPSD[h].ToString().Split(' ')[0], ""));
                                    }
                                    else
                                    {
                                        reporteDocumentos = reporteDocumentos + DocumentoPSD[h].ToString().Split(' ')[1] + separadorParaLinea;
                                    }
                                }
                            }
                        }//Fin de For XML

                        for (int k = 0; k < list.Count; k++)
                        {
                            string variablesSeparadasPorSaltoLinea = "";

                            // Groups of numeroLineasDeInformacionPorRegistro + 1 collected lines
                            // form one row; a count that is not a multiple throws
                            // ArgumentOutOfRangeException.
                            for (int j = 0; j < numeroLineasDeInformacionPorRegistro + 1; j++)
                            {
                                variablesSeparadasPorSaltoLinea = variablesSeparadasPorSaltoLinea + list[k + j] + separadorParaLinea;
                            }
                            k = k + numeroLineasDeInformacionPorRegistro;
                            datosReporte.Add(reporteDocumentos + variablesSeparadasPorSaltoLinea);
                        }

                        //Mover el documento revisado a la carpeta de donde se obtuvo la informacion, por si se usa otro usuario y no puede manipular la carpeta compartida
                        ProcesarArchivos.ValidarDirectorio(DocumentosCuyaInformacionSeReporto + uBLOrigen.Split('\\', '/')[uBLOrigen.Split('\\', '/').Length - 3] + @"\" + uBLOrigen.Split('\\', '/')[uBLOrigen.Split('\\', '/').Length - 2] + @"\");
                        File.Copy(uBLOrigen, DocumentosCuyaInformacionSeReporto + uBLOrigen.Split('\\', '/')[uBLOrigen.Split('\\', '/').Length - 3] + @"\" + uBLOrigen.Split('\\', '/')[uBLOrigen.Split('\\', '/').Length - 2] + @"\" + uBLOrigen.Split('\\', '/')[uBLOrigen.Split('\\', '/').Length - 1]);
                        File.Delete(uBLOrigen);

                        list.Clear();
                        reporteDocumentos = "";
                        int ss = datosReporte.Count;
                        i++;
                        // Written once more than 322000 rows are collected or when i equals all
                        // files found; i counts only files not already reported.
                        if (ss > 322000 || tmpArchivosEnDirActual.Length == i)
                        {
                            EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacion(ReporteDestino + nombreArchivoReporte, datosReporte);
                            nombreArchivoReporte = "Reporte_" + Convert.ToString(DateTime.Now.ToString("yyyyMMddHHss")) + ".csv";
                            datosReporte.Clear();
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
    }
}
