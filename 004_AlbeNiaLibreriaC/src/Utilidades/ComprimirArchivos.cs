using System;
using System.IO;
using System.IO.Compression;
using System.Linq;

namespace AlbeNia.LibreriaC.Utilidades
{
    public sealed class ComprimirArchivos
    {
        /// <summary>
        /// Descomprime el archivo en la carpeta indicada.
        /// </summary>
        /// <param name="archivoZip">Nombre del archivo zip.</param>
        /// <param name="carpetaDestino">Carpeta donde se descomprime el archivo.</param>
        public static void DescomprimirZip(string archivoZip, string carpetaDestino)
        {
            // Arguments are checked before any file is touched.
            if (string.IsNullOrWhiteSpace(archivoZip))
            {
                throw new ArgumentException("Parametro archivoZip es nulo o vacio. Parametro no valido.");
            }

            if (string.IsNullOrWhiteSpace(carpetaDestino))
            {
                throw new ArgumentException("Parametro carpetaDestino es nulo o vacio. Parametro no valido.");
            }

            try
            {
                // Crea la carpeta destino si no existe
                if (!Directory.Exists(carpetaDestino))
                {
                    Directory.CreateDirectory(carpetaDestino);
                }

                // Extrae los archivos en la carpeta destino
                // Si ya existe el archivo, lanza una excepción
                ZipFile.ExtractToDirectory(archivoZip, carpetaDestino);
            }
            catch (Exception exception)
            {
                throw exception;
            }
        }

        /// <summary>
        /// Comprime varios archivos en un archivo zip.
        /// Si no existe el archivo zip lo crea,
        /// de lo contrario lo elimina y lo vuelve a crear con los archivos dados.
        /// </summary>
        /// <param name="archivoZip">Nombre del archivo zip.</param>
        /// <param name="archivosAComprimir">Lista de archivos a comprimir.</param>
        public static void ComprimirArchivoZip(string archivoZip, params string[] archivosAComprimir)
        {
            if (string.IsNullOrWhiteSpace(archivoZip))
            {
                throw new ArgumentException("Parametro archivoZip es nulo o vacio. Parametro no valido.");
            }

            if (archivosAComprimir == null || archivosAComprimir.Length == 0)
            {
                throw new ArgumentException("Parametro archivosAComprimir es nulo o vacio. Parametro no valido.");
            }

            try
            {
                // Elimina el archivo zip si ya existe
                if (File.Exists(archivoZip))
                {
                    File.Delete(archivoZip);
                }

                // Crea el archivo Zip por primera vez
                using (ZipArchive archive = ZipFile.Open(archivoZip, ZipArchiveMode.Create))
                {
                    // Recorre los archivos que existan para agregarlos
                    foreach (var archivo in archivosAComprimir.Where(archivo => File.Exists(archivo)))
                    {
                        // Entries use only the file name, so two files with the same name from
                        // different folders collide.
                        archive.CreateEntryFromFile(archivo, Path.GetFileName(archivo));
                    }
                }
            }
            catch (Exception exception)
            {
                throw exception;
            }
        }
    }
}
