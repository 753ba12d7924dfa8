/*
 * Appends timestamped error lines to a log file and echoes the message to the console. The log
 * folder is read from RutaLog.ini, and RutaConfigOConfigMSAWS is used when that folder does not
 * exist. Each message goes to nombreArchivo + ".txt".
 */
using System;
using System.IO;
using AlbeNia.Libreria;

namespace AlbeNia.LibreriaC.Utilidades
{
    public static class EscribirArchivosLogs
    {
        public static void EscribirError(string mensaje, string nombreArchivo)
        {
            string carpetaDestinoLog = LeerArchivos.LeerArchivoAString(Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, "RutaLog.ini"));
            if (!Directory.Exists(carpetaDestinoLog))
            {
                carpetaDestinoLog = RutaPrincipal.RutaConfigOConfigMSAWS;
            }
            carpetaDestinoLog = Path.Combine(carpetaDestinoLog, nombreArchivo + ".txt");
            //Escribe un error a un archivo.
            string text = string.Format("{0:yyyy-MM-dd HH:mm:ss} {1}{2}",DateTime.Now, mensaje, Environment.NewLine);
            // Deletes the ".ini" file of the same name in the configuration folder once its
            // creation time is at least one day old. The ".txt" log is only appended to.
            if (DiferenciaEntrefechaUDa(Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS,nombreArchivo + ".ini"), 1)) File.Delete(Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, nombreArchivo + ".ini"));
            File.AppendAllText(carpetaDestinoLog, text);
            Console.WriteLine(mensaje);
        }

        /// <summary>
        /// True when at least numeroDias whole days have passed since the file was created; any
        /// exception gives false.
        /// </summary>
        private static bool DiferenciaEntrefechaUDa(string archivo, int numeroDias)
        {
            try
            {
                double diferenciaEntreFechas = (DateTime.Now - File.GetCreationTime(archivo)).TotalDays;

                if (diferenciaEntreFechas >= numeroDias)
                {
                    return true;
                }
                else return false;
            }
            catch (Exception ex)
            {
                return false;
            }
        }

    }
}
