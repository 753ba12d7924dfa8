/*
 * Deletes files from disk, either every file with a given extension in a folder or a single file.
 * Errors are written to the EjecucionPrincipal log through EscribirArchivosLogs. The folder method
 * rethrows after logging, while the single-file method only logs.
 */
using System;
using System.IO;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;

namespace AlbeNia.LibreriaC.Utilidades
{
    public static class EliminarArchivos
    {
        /// <summary>
        /// Does nothing when either argument fails IsValidString or the folder does not exist. Only
        /// the folder itself is searched.
        /// </summary>
        public static void EliminarArchivosConExtensionDeCarpeta(string RutaCarpeta, string extencionArchivo)
        {
            try
            {
                if (RutaCarpeta.IsValidString() && extencionArchivo.IsValidString())
                {
                    if (Directory.Exists(RutaCarpeta))
                    {
                        var folder = new DirectoryInfo(RutaCarpeta);
                        // The extension is given without its dot, so "xml" becomes the pattern
                        // "*.xml".
                        foreach (FileInfo file in folder.EnumerateFiles("*."+extencionArchivo))
                        {
                            file.Delete();
                        }
                    }
                }
            }
            catch (Exception e)
            {
                EscribirArchivosLogs.EscribirError($" {e.Message} / {e.StackTrace}",
                    "EjecucionPrincipal");
                // A bare throw keeps the original stack trace for the caller.
                throw;
            }
        }

        public static void EliminarArchivo(string rutaArchivo)
        {
            try
            {
                // A missing file is skipped, and a failed delete is only logged.
                if (File.Exists(rutaArchivo))
                {
                    File.Delete(rutaArchivo);
                }
            }
            catch (Exception e)
            {
                EscribirArchivosLogs.EscribirError($" {e.Message} / {e.StackTrace}",
                    "EjecucionPrincipal");
            }
        }
    }
}
