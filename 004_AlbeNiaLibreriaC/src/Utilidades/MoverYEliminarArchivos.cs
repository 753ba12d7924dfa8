/*
 * Moves, copies and deletes files and directories, reporting errors as returned text instead of
 * exceptions. All four methods share the static mensaje, which starts as "0" and is overwritten by
 * each caught exception's message. The value returned is whatever mensaje holds after the call.
 */
using AlbeNia.Libreria;
using System;
using System.IO;

namespace AlbeNia.LibreriaC.Utilidades
{
    public static class MoverYEliminarArchivos
    {
        private static string mensaje = "0";
        public static string MoverArchivo(string rutaOrigenArchivo, string rutaDestinoArchivo)
        {
            try
            {
                // The destination is deleted first so the move does not fail on an existing file.
                EliminarArchivo(rutaDestinoArchivo);
                File.Move(rutaOrigenArchivo, rutaDestinoArchivo);
            }
            catch (IOException ex)
            {
                mensaje = ex.Message;
            }
            return mensaje;
        }

        public static string MoverYCopiarArchivo(string rutaOrigenArchivo, string rutaDestinoArchivo, string rutaACopiarArchivo)
        {
            try
            {
                // A copy goes into the rutaACopiarArchivo folder under the same file name,
                // overwriting any file already there, before the source is moved to its
                // destination.
                File.Copy(rutaOrigenArchivo, Path.Combine(rutaACopiarArchivo, Path.GetFileName(rutaOrigenArchivo)), true);
                EliminarArchivo(rutaDestinoArchivo);
                File.Move(rutaOrigenArchivo, rutaDestinoArchivo);
            }
            catch (IOException ex)
            {
                mensaje = ex.Message;
            }
            return mensaje;
        }

        public static string EliminarArchivo(string rutaOrigenArchivo)
        {
            try
            {
                if (!string.IsNullOrEmpty(rutaOrigenArchivo) && File.Exists(rutaOrigenArchivo))
                {
                    File.Delete(rutaOrigenArchivo);
                }
            }
            catch (IOException ex)
            {
                mensaje = ex.Message;
            }
            return mensaje;
        }
        public static string EliminarDirectorio(string directorio)
        {
            try
            {
                if (!string.IsNullOrEmpty(directorio) && Directory.Exists(directorio))
                {
                    // Deletes recursively, and catches every exception type rather than only
                    // IOException as the file methods do.
                    Directory.Delete(directorio, true);
                }
            }
            catch (Exception ex)
            {
                mensaje = ex.Message;
            }
            return mensaje;
        }
    }
}
