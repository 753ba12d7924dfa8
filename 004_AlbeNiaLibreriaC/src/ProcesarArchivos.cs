/*
 * Static file-system helpers: copy a file over any existing destination, create a missing
 * directory, and find an annex file whose path is built from a document number read from a PDF's
 * metadata. Copy failures are logged, while directory failures propagate to the caller.
 */
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.Collections;
using System.IO;

namespace AlbeNia.LibreriaC
{
    public static class ProcesarArchivos
    {
        /// <summary>
        /// The destination is deleted before copying; any failure is logged with the index prefix
        /// and not rethrown.
        /// </summary>
        public static void CopiarArchivos(string rutaOrigen, string rutaDestino, string nombreArchivoAProcesar, string IndiceProcesado = "")
        {
            try
            {
                if (File.Exists(rutaDestino))
                {
                    File.Delete(rutaDestino);
                    File.Copy(rutaOrigen, rutaDestino, true);
                }
                else
                {
                    File.Copy(rutaOrigen, rutaDestino, true);
                }
            }
            catch (Exception ex)
            {
                ProcesarEventos eventos = new ProcesarEventos();
                eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, nombreArchivoAProcesar, IndiceProcesado + "_ _ _ _", "", ex.Message, ex.StackTrace);
            }
        }

        public static void ValidarDirectorio(string rutaDirectorio)
        {
            try
            {
                if (!Directory.Exists(rutaDirectorio))
                {
                    // A trailing backslash is added so Path.GetDirectoryName returns the directory
                    // itself: "C:\a\b" becomes "C:\a\b\", which yields "C:\a\b" rather than its
                    // parent.
                    Directory.CreateDirectory(Path.GetDirectoryName(rutaDirectorio.EndsWith("\\") ? rutaDirectorio : rutaDirectorio + "\\"));
                }
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Metadata entry 3 is split on "),(" and the value after "DocumentoNumeroPedido:" is
        /// taken; if there are several, the last one wins. That number replaces "documento" in the
        /// configured path template, and "" is returned when the resulting file does not exist.
        /// </summary>
        public static string BuscarArchivoAnexos(string archivoPDF)
        {
            ExtraerMetaData obtenerData = new ExtraerMetaData();
            ArrayList metadatosDocumentos = obtenerData.ExtraerMetadata(archivoPDF);

            string[] metadatosSeparados = metadatosDocumentos[3].ToString().Trim().Split(new string[] { "),(" }, StringSplitOptions.None);
            string documentoNumero1 = "";

            for (int i = 0; i <= metadatosSeparados.Length - 1; i++)
            {
                if (metadatosSeparados[i].Trim().Contains("DocumentoNumeroPedido:"))
                {
                    // Split(':')[1] keeps only the text between the first and second colon.
                    documentoNumero1 = metadatosSeparados[i].Trim().Split(':')[1].Trim();
                }
            }

            string rutaArchivoIndice = LeerArchivos.LeerArchivoAString(RutaPrincipal.RutaConfigArchivoAnexos, null).Replace("documento", documentoNumero1);
            if (!File.Exists(rutaArchivoIndice))
            {
                rutaArchivoIndice = "";
            }

            return rutaArchivoIndice;
        }

    }
}
