/*
 * Turns one attachment entry into the comma-separated path string that EnviarCorreos splits into
 * attachments. The entry loses its "_pdf" suffix, may be taken from its fourth pipe-separated
 * field, and is resolved against the folder in DatosConfiguracion[97]. When
 * DatosConfiguracion[327] contains "@", the PDF's metadata may name an XML file, which is appended
 * as a second path.
 */
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace AlbeNia.LibreriaC.Email
{
    public class ConstruirRutaArchivoAdjunto
    {
        public string ConstruirAdjunto(string tipoAdjunto, List<string> indicesArchivo, int indiceActual,
            List<string> numeroDocumentos, List<string> mesFacturacion)
        {
            try
            {
                // Only the exact type "Adjuntar PDF" builds a path. Any other type, or an
                // exception that is logged below, yields an empty string.
                if (tipoAdjunto is "Adjuntar PDF")
                    return ConstruirRutaArchivoAdjuntos(indicesArchivo, indiceActual);
            }
            catch (Exception error)
            {
                ProcesarEventos procesarEventos = new ProcesarEventos();
                procesarEventos.ProcesarEventos(RutaPrincipal.EventoError, RutaArchivoAEnviar: "",
                    encabezadoNomina: "_ _ _ _ _ _", NITProveedor: "", Mensaje: error.Message,
                    Detalles: error.StackTrace);
            }

            return string.Empty;
        }

        private string ConstruirRutaArchivoAdjuntos(List<string> indicesArchivo, int indiceActual)
        {
            string rutaFiles = "";

            string indiceArchivo = indicesArchivo[indiceActual].Replace("_pdf", "");
            // When the stripped entry is not an existing file and contains pipes, the fourth field
            // is the file name, so "a|b|c|F001_pdf" gives "F001". With fewer than four fields the
            // error is logged and the stripped entry is kept.
            if (!File.Exists(indiceArchivo) && indicesArchivo[indiceActual].Contains("|"))
            {
                try
                {
                    indiceArchivo = indicesArchivo[indiceActual].Replace("_pdf", "").Split('|')[3];
                }
                catch (Exception error)
                {
                    ProcesarEventos ev = new ProcesarEventos();
                    ev.ProcesarEventos(RutaPrincipal.EventoError, RutaArchivoAEnviar: indiceArchivo,
                        encabezadoNomina: "_ _ _ _ _ _", NITProveedor: "", Mensaje: error.Message,
                        Detalles: error.StackTrace);
                }
            }

            string rutaArchivo = string.Empty;

            // Several comma-separated names each become "<folder>/<name>.pdf" with a leading
            // comma, so "F1,F2" yields ",<folder>/F1.pdf,<folder>/F2.pdf". The empty first item is
            // skipped when the string is split for sending.
            if (indiceArchivo.Contains(","))
            {
                //Lo partimos en una lista, para luego ingresar todas hasta el momento del envío 
                string[] archivosTotales = indiceArchivo.Split(',');
                foreach (string archivos in archivosTotales)
                {
                    rutaArchivo += "," +
                                   Path.Combine(RutaPrincipal.DatosConfiguracion[97] as string, archivos) +
                                   ".pdf";
                }
            }
            else if (indiceArchivo.Contains(".pdf") || indiceArchivo.Contains(@".csv"))
            {
                rutaArchivo = Path.Combine(RutaPrincipal.DatosConfiguracion[97] as string,
                    indiceArchivo);
            }
            else
            {
                rutaArchivo = Path.Combine(RutaPrincipal.DatosConfiguracion[97] as string,
                    indiceArchivo) + ".pdf";
            }

            try
            {
                // The XML lookup requires the file to exist, with or without spaces, and the path
                // to contain .pdf. From here on the path is used with its spaces removed.
                if (RutaPrincipal.DatosConfiguracion[327].ToString().Contains("@") &&
                    (File.Exists(rutaArchivo) || File.Exists(rutaArchivo.Replace(" ", ""))) &&
                    rutaArchivo.ToLower().Contains(".pdf"))
                {
                    rutaArchivo = rutaArchivo.Replace(" ", "").Trim();

                    ExtraerMetaData extraerMetaData = new ExtraerMetaData();
                    List<string> metadatos = extraerMetaData.ExtraerMetadata(rutaArchivo).OfType<string>().ToList();
                    // Metadata item 3 is split on "),(", and the piece holding "NombreXML:" gives
                    // the text after the first colon, so "NombreXML: F001.xml" gives "F001.xml". A
                    // value with a colon of its own is cut at that colon.
                    var cuerpoXml = metadatos[3].Trim().Split(new string[] { "),(" }, StringSplitOptions.None);
                    string nombreXML = string.Empty;
                    foreach (var c in cuerpoXml)
                    {
                        if (c.Contains("NombreXML:"))
                        {
                            nombreXML = c.Split(':')[1].Trim();
                            rutaFiles = "," + Path.Combine(RutaPrincipal.DatosConfiguracion[97] as string, nombreXML);
                            break;
                        }
                    }
                }
            }
            catch (Exception)
            {
                throw;
            }

            return rutaArchivo + rutaFiles;
        }
    }
}
