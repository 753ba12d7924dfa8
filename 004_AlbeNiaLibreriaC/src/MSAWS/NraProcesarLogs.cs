/*
 * Sends local log files to a remote log service. The constructor picks the log folder: either a
 * Log folder two levels above the path read from the given file, or the default paths.
 * IniciarProcesamiento first moves every .txt log into the Temp subfolder. It then reads each Temp
 * file as one JSON LogEvent per line, posts the events in batches of 50, and deletes the file only
 * when every batch was accepted.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.Json;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;
using static AlbeNia.Libreria.GuardarEventosProcesamiento;

namespace AlbeNia.LibreriaC.MSAWS
{
    public class NraProcesarLogs
    {
        private readonly string rutaLog;
        private readonly string rutaLogTemp;

        public NraProcesarLogs(string configuracionSQLiteProcesos)
        {
            string? rutaConexion = configuracionSQLiteProcesos.LeerArchivoAString();
            if (rutaConexion.IsValidString())
            {
                // Example: a read path of /x/y/db.sqlite has parent /x/y and grandparent /x,
                // giving /x/Log and /x/Log/Temp.
                rutaLog = Path.Combine(Directory.GetParent(Directory.GetParent(rutaConexion)!.FullName)!.FullName, "Log");
                rutaLogTemp = Path.Combine(rutaLog, "Temp");
            }
            else
            {
                rutaLog = RutaPrincipal.RutaLog;
                rutaLogTemp = RutaPrincipal.RutaLogTemp;
            }
        }

        /// <summary>
        /// Si esta el encendido se ejecuta el proceso apra enviar los logs a el serivico de LogManager
        /// </summary>
        public void IniciarProcesamiento()
        {
            // logApiClient comes from GuardarEventosProcesamiento. When it is null, no files are
            // moved or sent.
            if (logApiClient == null)
            {
                return;
            }

            if (!Directory.Exists(rutaLog))
            {
                return;
            }

            if (!Directory.Exists(rutaLogTemp))
            {
                _ = Directory.CreateDirectory(rutaLogTemp);
            }

            string[] archivosDestino = Directory.GetFiles(rutaLog, "*.txt");

            foreach (string archivoDestino in archivosDestino)
            {
                try
                {
                    string archivoReclocado = Path.Combine(rutaLogTemp, Path.GetFileName(archivoDestino));
                    // A move that fails, for example because a file of the same name already sits
                    // in Temp, is only printed. The file stays in Log for a later run.
                    File.Move(archivoDestino, archivoReclocado);
                }
                catch (Exception e)
                {
                    Console.WriteLine(e.Message);
                }
            }

            // Temp is listed again, so files left there by earlier runs are retried along with the
            // new ones.
            string[] archivosReclocados = Directory.GetFiles(rutaLogTemp, "*.txt");
            if (archivosReclocados.Length == 0)
            {
                return;
            }

            ConsumirRESTApi api = new(logApiClient);

            foreach (string file in archivosReclocados)
            {
                List<LogEvent> listaDatos = new();
                string[] archivos = File.ReadAllLines(file);
                foreach (string archivo in archivos)
                {
                    // A line that is not valid JSON, a blank line included, throws here without
                    // being caught. That ends the run and leaves the remaining files in Temp.
                    listaDatos.Add(JsonSerializer.Deserialize<LogEvent>(archivo)!);
                }

                if (listaDatos.Count > 0)
                {
                    IEnumerable<IEnumerable<LogEvent>> splitList = listaDatos.SplitList(50);
                    bool confirmacion = true;
                    foreach (IEnumerable<LogEvent> listas in splitList)
                    {
                        LogEvents datos = new()
                        {
                            Events = listas.ToArray()
                        };
                        bool consultarDatos = api.PostContentNoReturn("Log", datos);

                        if (!consultarDatos)
                        {
                            // One failed batch keeps the whole file, so its accepted batches are
                            // posted again on the next run.
                            confirmacion = consultarDatos;
                        }
                    }

                    if (confirmacion)
                    {
                        File.Delete(file);
                    }
                }
                else
                {
                    //Prevenir archivos corruptos
                    File.Delete(file);
                }

            }
        }
    }
}
