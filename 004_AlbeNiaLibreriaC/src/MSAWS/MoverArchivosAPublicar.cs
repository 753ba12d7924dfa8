/*
 * Copies published documents into one or two target folders and keeps a file-based retry queue.
 * The four-argument MoverArchivosAAlbeNiaWebSimple copies an attached document and its PDF, and
 * CopiarArchivo turns a missed copy aimed at a \CopiaPDF2\ path into a "source|destination" text
 * file through CrearRecordatorioTXT. MoverArchivosAAlbeNiaWebDesdeCarpeta later replays each such
 * file through the three-argument overload and deletes a reminder only after its copy succeeds.
 * Errors are logged and rethrown to the caller.
 */
using AlbeNia.Libreria;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;

namespace AlbeNia.LibreriaC.MSAWS
{
    /// <summary>
    /// Copies generated documents and their attachments to the web publishing folders. Copies that
    /// cannot be made to a \CopiaPDF2\ folder are saved as reminder files and retried later by
    /// MoverArchivosAAlbeNiaWebDesdeCarpeta.
    /// </summary>
    public static class MoverArchivosAPublicar
    {
        public static bool MoverArchivosAAlbeNiaWebSimple(string rutaAttach, string[] carpetasAMover, string nombreXML, string nombreAttachedDocument)
        {
            try
            {
                var move = false;
                var carpeta1 = carpetasAMover[0];
                // The second folder is optional. When it is absent it becomes an empty string,
                // which CopiarArchivo treats as no destination: it copies nothing and queues no
                // reminder.
                var carpeta2 = carpetasAMover == null || carpetasAMover.Length <= 1 ? string.Empty : carpetasAMover[1];
                // Only the folder part of this path is used later. The PDF is therefore always
                // looked up in carpeta1 under the attached document's name, so "doc1.xml" is
                // checked as carpeta1\doc1.pdf.
                string filenameXml = Path.Combine(carpeta1, (nombreXML + ".pdf"));

                move = File.Exists(rutaAttach);
                if (move)
                {
                    CopiarArchivo(rutaAttach, carpeta1, nombreAttachedDocument);
                    CopiarArchivo(rutaAttach, carpeta2, nombreAttachedDocument);
                }

                // The result is true only when both the attached document and its PDF in carpeta1
                // exist.
                move = move && File.Exists(Path.Combine(Path.GetDirectoryName(filenameXml), Path.ChangeExtension(nombreAttachedDocument, "pdf")));
                if (move)
                {
                    CopiarArchivo(Path.Combine(Path.GetDirectoryName(filenameXml), Path.ChangeExtension(nombreAttachedDocument, "pdf")),
                        carpeta2, Path.ChangeExtension(nombreAttachedDocument, "pdf"));
                }

                // The annex lookup does not depend on the move flag. It only targets carpeta2 and
                // copies the file that BuscarArchivoAnexos returns, keeping that file's own name.
                if (!string.IsNullOrWhiteSpace(carpeta2) && File.Exists(Path.Combine(Path.GetDirectoryName(filenameXml), Path.ChangeExtension(nombreAttachedDocument, "pdf"))))
                {
                    var rutaAnexo = ProcesarArchivos.BuscarArchivoAnexos(Path.Combine(Path.GetDirectoryName(filenameXml), Path.ChangeExtension(nombreAttachedDocument, "pdf")));

                    if (!string.IsNullOrEmpty(rutaAnexo))
                    {
                        File.Copy(rutaAnexo, Path.Combine(carpeta2, Path.GetFileName(rutaAnexo)), true);
                    }
                }

                return move;
            }
            catch (Exception ex)
            {
                // Records the error with the document name, then rethrows so that the caller still
                // sees the failure.
                var procesarEventos = new ProcesarEventos();
                procesarEventos.ProcesarEventos("Envio DIAN API: Copiar Archivos", nombreXML, (nombreXML + "____"), "",
                    ("Error en MoverArchivosAAlbeNiaWebSimple " + ex.Message), ex.StackTrace, "", "", "", "", "", "");
                throw;
            }
        }
        private static void CopiarArchivo(string archivoOrigen, string carpetaDestino, string nombreArchivo)
        {
            try
            {
                // A copy happens only when the source exists and a destination folder is given,
                // and it overwrites any file of the same name.
                if (File.Exists(archivoOrigen) && !string.IsNullOrWhiteSpace(carpetaDestino))
                {
                    File.Copy(archivoOrigen, Path.Combine(carpetaDestino, nombreArchivo), true);
                }
                else
                {
                    // A missed copy is queued for retry only when the destination is a \CopiaPDF2\
                    // path. Other misses leave no trace.
                    if (carpetaDestino.Contains(@"\CopiaPDF2\"))
                    {
                        CrearRecordatorioTXT(archivoOrigen, Path.Combine(carpetaDestino, nombreArchivo));
                    }
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
                throw;
            }
        }
        private static void CrearRecordatorioTXT(string archivoOrigen, string archivoDestino)
        {
            // The base path is joined by plain concatenation, so it has to end with a directory
            // separator for the queue folder to sit inside it.
            string rutaGuardadoCopiasCSV = RutaPrincipal.RutaConfigOConfigMSAWS + @"ArchivosEnviarNRWeb";
            ProcesarArchivos.ValidarDirectorio(rutaGuardadoCopiasCSV);

            // Dots are removed from the source file name before ".txt" is added, so "doc1.pdf" is
            // queued as "doc1pdf.txt". Two sources with the same file name map to the same
            // reminder file.
            var nombreTXT = Path.Combine(rutaGuardadoCopiasCSV, Path.GetFileName(archivoOrigen).Replace(".", "") + ".txt");
            var textoTXT = archivoOrigen + "|" + archivoDestino;
            Utilidades.EscribirArchivos.EscribirArchivoNombreFijo(nombreTXT, textoTXT, Encoding.UTF8);
        }

        public static void MoverArchivosAAlbeNiaWebDesdeCarpeta()
        {
            try
            {
                string rutaGuardadoCopiasCSV = RutaPrincipal.RutaConfigOConfigMSAWS + @"ArchivosEnviarNRWeb";

                ProcesarArchivos.ValidarDirectorio(rutaGuardadoCopiasCSV);

                // The file list is taken once at the start, so reminders written while this loop
                // runs wait for the next call.
                var archivos = new List<string>(Directory.GetFiles(rutaGuardadoCopiasCSV));

                foreach (var archivo in archivos)
                {
                    if (File.Exists(archivo))
                    {
                        // Splitting on '|' with empty parts dropped gives the source at index 0
                        // and the full destination file path at index 1. A reminder missing either
                        // part throws, which ends the loop and is logged and rethrown.
                        var archivoTemp = new List<string>(Utilidades.LeerArchivos.LeerArchivoAString(archivo).Split(new string[] { "|" },
                            StringSplitOptions.RemoveEmptyEntries));

                        // The reminder is deleted only on a true result. A missing source leaves
                        // it in place to be retried.
                        if (MoverArchivosAAlbeNiaWebSimple(archivoTemp[0], archivoTemp[1], "MoverArchivosAAlbeNiaWebDesdeCarpeta"))
                        {
                            File.Delete(archivo);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                var procesarEventos = new ProcesarEventos();//Instancia para el almacenamiento del evento de error.
                procesarEventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _", "",
                    ex.Message, ex.StackTrace, "", "", "", "", "", "");

                Utilidades.EscribirArchivosLogs.EscribirError(ex.Message + " / " + ex.StackTrace,
                    "MoverArchivosAAlbeNiaWebDesdeCarpeta");
                throw;
            }
        }

        public static bool MoverArchivosAAlbeNiaWebSimple(string archivosAMover, string rutaAlbeNiaWeb, string nombreLog)
        {
            try
            {
                // rutaAlbeNiaWeb is a full file path, so its directory goes to ValidarDirectorio
                // and the source is copied to that exact name.
                ProcesarArchivos.ValidarDirectorio(Path.GetDirectoryName(rutaAlbeNiaWeb));
                if (File.Exists(archivosAMover))
                {
                    File.Copy(archivosAMover, rutaAlbeNiaWeb, true);

                    // Only names ending in "pdf" get their annex copied beside the destination
                    // file, under the annex's own name.
                    if (Path.GetFileName(archivosAMover).Trim().EndsWith("pdf"))
                    {
                        var rutaAnexo = ProcesarArchivos.BuscarArchivoAnexos(archivosAMover);

                        if (!string.IsNullOrEmpty(rutaAnexo))
                        {
                            File.Copy(rutaAnexo, Path.Combine(Path.GetDirectoryName(rutaAlbeNiaWeb), Path.GetFileName(rutaAnexo)), true);
                            Utilidades.EscribirArchivosLogs.EscribirError("Enviado a NRAWEB " + rutaAnexo, nombreLog);
                        }
                    }

                    Utilidades.EscribirArchivosLogs.EscribirError("Enviado a NRAWEB " + rutaAlbeNiaWeb, nombreLog);
                    return true;
                }
            }
            catch (Exception ex)
            {
                var procesarEventos = new ProcesarEventos();//Instancia para el almacenamiento del evento de error.
                procesarEventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _", "",
                    ex.Message, ex.StackTrace, "", "", "", "", "", "");

                Utilidades.EscribirArchivosLogs.EscribirError(ex.Message + " / " + ex.StackTrace,
                    ("Error" + nombreLog));
                throw;
            }

            // Reached only when the source file does not exist, because the catch always rethrows.
            return false;
        }
    }
}
