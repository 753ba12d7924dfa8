/*
 * Downloads electronic payroll documents for configured companies on one scheduled day of each
 * month. The constructor turns each configuration line into a ConfiguracionDMS, and
 * IniciarProcesamiento handles them in order. For each company, validarConsumoWS checks a separate
 * schedule file and a marker file, then sets a static flag. When the flag is set,
 * ObtenerDocumentos asks a company-specific SOAP client for the previous month's payroll text. It
 * splits that text into one XML file per NominaIndividual element, copies each file from Temp into
 * Originales, and clears the flag. Because the flag is static, it is shared by every instance.
 */
using AlbeNia.BaseDatos;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.MSAWS.Modelos;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using AlbeNia.WebServices.DMSIxreraNominaNE;

namespace AlbeNia.LibreriaC.MSAWS
{
    public class OperacionesWSDMSIxreraNomina
    {
        readonly List<ConfiguracionDMS> listaConfiguracion;
        /// <summary>
        /// Set by validarConsumoWS, then read and reset to false by ObtenerDocumentos. The call
        /// order must stay check-then-fetch for each company.
        /// </summary>
        private static bool validaProcesar = false;
        /// <summary>
        /// Holds the sixth field of the matching schedule line.
        /// </summary>
        private static string tipoDocumento = "";


        public OperacionesWSDMSIxreraNomina(string rutaArchivoConfiguracion)
        {
            if (string.IsNullOrWhiteSpace(rutaArchivoConfiguracion)) throw new ArgumentException("Variable rutaArchivoConfiguracion es nula o vacia");

            if (!File.Exists(rutaArchivoConfiguracion))
                throw new ArgumentException
                    ("Archivo en rutaArchivoConfiguracion no existe o no contiene un valor valido");

            var configuraciones = LeerArchivos.LeerArchivoALista(rutaArchivoConfiguracion);

            if (configuraciones == null)
                throw new ArgumentNullException("configuraciones es nula. Posible error al leer el archivo");

            listaConfiguracion = new List<ConfiguracionDMS>(configuraciones.Count);

            try
            {
                foreach (var item in configuraciones)
                {
                    listaConfiguracion.Add(new ConfiguracionDMS(item));
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }


        public void IniciarProcesamiento()
        {
            foreach (var item in listaConfiguracion)
            {
                ObtenerDocumentos(item.EmpresaNit, item.RutaCarpetaEntrada, item.Ambiente);

            }
        }


        /// <summary>
        /// Obtener y guardar los documentos del web service DMS
        /// </summary>
        private void ObtenerDocumentos(string empresaNit, string rutaCarpetaEntrada, string ambiente)
        {
            try
            {
                // This call must come first, because it decides whether this company is downloaded
                // on this run.
                validarConsumoWS(empresaNit);

                if (validaProcesar)
                {
                    // Obtener y guardar documentos NE del WS
                    object arrayJson = null;

                    // Each supported company identifier uses its own service client. For any other
                    // identifier arrayJson stays null, and the ToString call below throws.
                    switch (empresaNit)
                    {
                        case "811043174":
                            using (DMSServiceNominaElectronicaVersion10SoapClient client = new DMSServiceNominaElectronicaVersion10SoapClient())
                            {
                                // AddMonths(-1) rolls back across the year boundary, so a run in
                                // January asks for month 12 of the previous year.
                                arrayJson = client.GetDocumentosXmlV8(empresaNit
                            , DateTime.Now.AddMonths(-1).Year
                            , DateTime.Now.AddMonths(-1).Month, 1);
                            }
                            break;
                        case "800003644":
                            using (AlbeNia.WebServices.DMSRenroBexNominaNE.DMSServiceNominaElectronicaVersion10SoapClient client2 = new AlbeNia.WebServices.DMSRenroBexNominaNE.DMSServiceNominaElectronicaVersion10SoapClient())
                            {
                                arrayJson = client2.GetDocumentosXmlV8(empresaNit
                            , DateTime.Now.AddMonths(-1).Year
                            , DateTime.Now.AddMonths(-1).Month, 1);
                            }                    
                            break;
                        case "900625898":
                            using (AlbeNia.WebServices.DMSRalsaroNominaNE.DMSServiceNominaElectronicaVersion10SoapClient client2 = new AlbeNia.WebServices.DMSRalsaroNominaNE.DMSServiceNominaElectronicaVersion10SoapClient())
                            {
                                arrayJson = client2.GetDocumentosXmlV8(empresaNit
                            , DateTime.Now.AddMonths(-1).Year
                            , DateTime.Now.AddMonths(-1).Month, 1);
                            }
                            break;
                    }
                    // Splitting on '\n' alone leaves any '\r' at the end of each line. The
                    // comparisons below trim, but the stored lines keep it.
                    var separar = arrayJson.ToString().Split('\n');

                    ArrayList NEIndividual;
                    NEIndividual = new ArrayList();
                    int consecIni = 1;
                    if (separar.Length >0)
                    {
                        for (int i = 0; i < separar.Length; i++)
                        {
                            // Non-blank lines accumulate until a closing </NominaIndividual> line,
                            // which is included. Any header lines before the first document go
                            // into the first file, and lines after the last closing tag are never
                            // written.
                            if (separar[i].Trim() != "")
                                NEIndividual.Add(separar[i]);
                            if (separar[i].Trim() == "</NominaIndividual>")
                            {

                                var rutaCarpetaEntradaTemp = Path.Combine(rutaCarpetaEntrada, "Temp");
                                var rutaCarpetaEntradaOriginales = Path.Combine(rutaCarpetaEntrada, "Originales");

                                ProcesarArchivos.ValidarDirectorio(rutaCarpetaEntradaTemp);
                                ProcesarArchivos.ValidarDirectorio(rutaCarpetaEntradaOriginales);
                                var fechaHora = DateTime.Now.ToString("yyyyMMddhhmmssms").Replace(":", "-");

                                // Files are named nomina_<nit>_<stamp>_<n>.xml, where n counts
                                // from 1. This keeps documents written within the same second
                                // apart.
                                var rutaArchivoEntradaTemp = Path.Combine(rutaCarpetaEntradaTemp, "nomina_" + empresaNit + "_" + fechaHora + "_" + consecIni + ".xml");
                                EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacion(rutaArchivoEntradaTemp, NEIndividual);

                                if (File.Exists(rutaArchivoEntradaTemp))
                                {
                                    //archivo original
                                    var rutaArchivoOriginal = Path.Combine(rutaCarpetaEntradaOriginales, Path.GetFileName(rutaArchivoEntradaTemp));

                                    //mover / copiar el archivo xml
                                    //copiando
                                    ProcesarArchivos.CopiarArchivos(rutaArchivoEntradaTemp, rutaArchivoOriginal, Path.GetFileName(rutaArchivoEntradaTemp), "");

                                    //borrar el archivo xml original
                                    File.Delete(rutaArchivoEntradaTemp);

                                }

                                // The buffer is emptied so the next document starts fresh.
                                NEIndividual.Clear();
                                consecIni++;
                            }
                        }
                    }
                    // Resetting here means the next company needs its own successful check.
                    validaProcesar = false;

                }

            }
             catch (Exception ex)
             {
                  Console.WriteLine(ex.Message);
                  throw ex;
             }


        }

        private void validarConsumoWS(string empresaNit)
        {
            var cantidadEmpresas = new ArrayList();
            // Each schedule line is '|'-separated: field 0 is the company identifier, field 4 the
            // day of the month and field 5 the document type.
            cantidadEmpresas = LeerArchivos.LeerArchivoAArrayList(Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, "WebServiceDMSIxreraNomina.ini"));
            // The marker file for each company lives under DMSIxreraNomina/<nit> in the
            // configuration root.
            var rutaETCM = Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, Path.Combine("DMSIxreraNomina", empresaNit));
            foreach (var item in cantidadEmpresas)
            {
                var nomina = item.ToString().Split('|');
                if (nomina[0] == empresaNit)
                {
                    // The day is compared as unpadded text, so the fifth of the month matches "5"
                    // but not "05". The marker file makes the download happen at most once on the
                    // scheduled day.
                    if (Convert.ToString(DateTime.Now.Day) == nomina[4] && !File.Exists(rutaETCM + "\\" + "ArchivoValidacion.txt")) 
                    {
                        validaProcesar = true;
                        tipoDocumento = nomina[5];
                        ProcesarArchivos.ValidarDirectorio(rutaETCM);
                        File.WriteAllText(rutaETCM + "\\" + "ArchivoValidacion.txt", "True"); 
                    }
                    else if (Convert.ToString(DateTime.Now.Day) != nomina[4] && File.Exists(rutaETCM + "\\" + "ArchivoValidacion.txt"))
                    {
                        // On any other day the marker is removed, which re-arms the download for
                        // the next scheduled day.
                        File.Delete(rutaETCM + "\\" + "ArchivoValidacion.txt"); 
                    }
                    // Only the first line for the company is considered.
                    break;
                }
            }
        }
    }
}
