/*
 * Rewrites tagged text files from a source folder tree into a mirrored destination tree, and keeps
 * a running counter in a key=value configuration file. IniciarProcesamiento first calls
 * CargarArchivoConfiguracion, which fills the two path fields and the two counter fields. It then
 * sends each selected file through ModificarTags and writes the result. ModificarTags replaces
 * whole lines by their leading @ tag and advances ConsecitivoActual on every @FAD05 line, so one
 * counter runs across all files of a run. At the end the configuration is written back so that the
 * next run continues the numbering.
 */
using AlbeNia.Libreria;
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace AlbeNia.LibreriaC.MSAWS
{
    public class ModificarDatos18
    {
        /// <summary>
        /// Entries are read by position, so the file must list source, destination, initial counter
        /// and current counter in that order.
        /// </summary>
        private ArrayList Configuraciones = new ArrayList();
        private string RutaOrigen = "";
        private string RutaDestino = "";
        private string ConsecutivoInicial = "";
        private string ConsecitivoActual = "";

        public void CargarArchivoConfiguracion(string rutaArchivoConfiguracion)
        {
            try
            {
                Configuraciones = Utilidades.LeerArchivos.LeerArchivoAArrayList(rutaArchivoConfiguracion);
                // Split('=')[1] keeps only the text between the first and second '='. A line
                // without '=' throws; the error is logged, and any field not yet assigned keeps
                // its previous value.
                RutaOrigen = Configuraciones[0].ToString().Split('=')[1];
                RutaDestino = Configuraciones[1].ToString().Split('=')[1];
                ConsecutivoInicial = Configuraciones[2].ToString().Split('=')[1];
                ConsecitivoActual = Configuraciones[3].ToString().Split('=')[1];
            }
            catch (Exception ex)
            {
                Utilidades.EscribirArchivosLogs.EscribirError("Error en lectura de archivo de configuraciones: " + ex.Message, "ErroresEnvioXMLDIAN");
            }
        }
        public void IniciarProcesamiento(string rutaArchivoConfiguracion)
        {
            CargarArchivoConfiguracion(rutaArchivoConfiguracion);
            try
            {
                // If loading failed and RutaOrigen is still empty, DirectoryInfo throws here, and
                // the run is logged as an error without rewriting the configuration.
                DirectoryInfo directoryInfo = new DirectoryInfo(RutaOrigen);
                Dictionary<string, string> directorios = new Dictionary<string, string>();

                // Collects each folder that directly holds at least one file. Dictionary.Add
                // throws on a repeated key, and the empty catch turns that into a skip of the
                // duplicate.
                foreach (var file in directoryInfo.GetFiles("*", System.IO.SearchOption.AllDirectories))
                {
                    try
                    {
                        directorios.Add(file.DirectoryName, "");
                    }
                    catch (Exception ex)
                    {
                    }
                }

                foreach (var dir in directorios)
                {
                    DirectoryInfo directoryInfoCarpeta = new DirectoryInfo(dir.Key);
                    // Newest files come first by LastWriteTime. Because the search is recursive, a
                    // folder's list also includes the files of its subfolders.
                    var Files = directoryInfoCarpeta.GetFiles("*", System.IO.SearchOption.AllDirectories).OrderByDescending(file => file.LastWriteTime).ToArray();
                    var contadorP = 0;

                    foreach (var archivo in Files)
                    {
                        contadorP += 1;
                        var archivoLeido = Utilidades.LeerArchivos.LeerArchivoALista(archivo.FullName);
                        var archivoTemp = ModificarTags(archivoLeido);

                        // Mirrors the source tree under RutaDestino and redirects "\Procesados"
                        // (or "/Procesados") folders to "\Originales". For example, C:\In\A\Procesados becomes
                        // D:\Out\A\Originales when RutaOrigen is C:\In and RutaDestino is D:\Out.
                        var rutaTemp = archivo.DirectoryName.Replace(RutaOrigen, RutaDestino).Replace(@"\Procesados", @"\Originales").Replace("/Procesados", "/Originales");
                        if (!File.Exists(rutaTemp))
                            Directory.CreateDirectory(rutaTemp);
                        Utilidades.EscribirArchivos.EscribirArchivoNombreFijo(Path.Combine(rutaTemp, archivo.Name), archivoTemp);

                        // Stops after ten files per folder, so only the ten most recently written
                        // files are rewritten.
                        if (contadorP >= 10)
                        {
                            break;
                        }
                    }
                }

                // Rebuilt in the same four-line order that CargarArchivoConfiguracion reads by
                // index.
                Configuraciones.Clear();
                Configuraciones.Add("RutaOrigen=" + RutaOrigen);
                Configuraciones.Add("RutaDestino=" + RutaDestino);
                // Both counter entries receive the final ConsecitivoActual. For example, a run
                // starting at 41 that meets three @FAD05 lines saves 44 in both entries.
                Configuraciones.Add("ConsecutivoInicial=" + ConsecitivoActual);
                Configuraciones.Add("ConsecitivoActual=" + ConsecitivoActual);
                Utilidades.EscribirArchivos.EscribirArchivoNombreFijo(rutaArchivoConfiguracion, Configuraciones);
            }
            catch (Exception ex)
            {
                Utilidades.EscribirArchivosLogs.EscribirError("Error en IniciarProcesamiento consultando empresas: " + ex.Message, "ValidarArchivosProcesadosFEVP");
            }
        }

        private List<string> ModificarTags(List<string> archivoLeido)
        {
            var archivoTemp = new List<string>();

            try
            {
                foreach (var linea in archivoLeido)
                {
                    var lineaTemp = linea;
                    // A tag is taken only from lines whose trimmed text starts with '@', and it is
                    // the first space-separated token, so "@FAB07 x" gives "@FAB07". Any other
                    // line is used whole as the key, matches no case and is copied unchanged. A
                    // line with leading spaces gives an empty token and is also copied as is.
                    var tag = (linea.Trim().StartsWith("@") ? linea.Split(' ')[0].Trim() : linea);

                    switch (tag)
                    {
                        case "@FAB05":
                            lineaTemp = "@FAB05 18760000001";
                            break;
                        case "@FAB07":
                            lineaTemp = "@FAB07 19-01-2019";
                            break;
                        case "@FAB08":
                            lineaTemp = "@FAB08 19-01-2030";
                            break;
                        case "@FAB10":
                            lineaTemp = "@FAB10 " + "SETT";
                            break;
                        case "@FAB11":
                            lineaTemp = "@FAB11 " + "1";
                            break;
                        case "@FAB12":
                            lineaTemp = "@FAB12 " + "5000000";
                            break;
                        case "@FAJ50":
                            lineaTemp = "@FAJ50 " + "SETT";
                            break;
                        case "@FAD05":
                            // The shared counter is incremented before it is used, so with
                            // ConsecitivoActual at 41 the line becomes "@FAD05 SETT42". A
                            // non-numeric counter makes Convert.ToInt32 throw.
                            ConsecitivoActual = (Convert.ToInt32(ConsecitivoActual)+1).ToString();
                            lineaTemp = "@FAD05 " + "SETT" + ConsecitivoActual.ToString();
                            break;
                    }
                    archivoTemp.Add(lineaTemp);
                }
            }
            catch (Exception ex)
            {
                // After a failure, the lines collected before the failing line are returned, and
                // the caller writes that shorter list as it is.
                Utilidades.EscribirArchivosLogs.EscribirError("Error en IniciarProcesamiento consultando empresas: " + ex.Message, "ValidarArchivosProcesadosFEVP");
            }

            return archivoTemp;
        }
    }
}
