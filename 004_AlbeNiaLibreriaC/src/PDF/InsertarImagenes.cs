/*
 * Stamps images onto every page of a PDF and then replaces the original file with the stamped
 * copy. Each position entry names a key, which picks an image path from the '|'-separated
 * rutaImagen list, along with coordinates. After each image the document is saved to a "_1"
 * sibling, which is moved over the source at the end. The method returns false only when drawing
 * throws, and in that case the source is left in place.
 */
using GemBox.Pdf;
using GemBox.Pdf.Content;
using AlbeNia.LibreriaC.Utilidades;
using System.IO;
using System.Linq;

namespace AlbeNia.LibreriaC.PDF
{
    public static class InsertarImagenes
    {
        public static bool AgregarImagen(string rutaPDF, string rutaImagen, string[] posicionImagenes)
        {
            // For example, "C:\docs\f.pdf" gives "C:\docs\f_1.pdf".
            var rutaFinalGuardado = Path.Combine(Path.GetDirectoryName(rutaPDF), Path.GetFileNameWithoutExtension(rutaPDF) + "_1" + Path.GetExtension(rutaPDF));
            GemBox.Pdf.ComponentInfo.SetLicense("GEMBOX-PDF-LICENSE-KEY");
            using (PdfDocument document = PdfDocument.Load(rutaPDF))
            {
                foreach (var parInfoImagen in posicionImagenes)
                {
                    var infoImagen = parInfoImagen.Split(',');
                    // Fields are comma-separated: field 0 is the key, and fields 3 and 4 are X and
                    // Y. The first '|' piece containing the key is used, with the key removed and
                    // the rest trimmed, so "logo C:\img\a.png" yields "C:\img\a.png".
                    var rutaParaImagen = rutaImagen.Split('|').FirstOrDefault(x => x.Contains(infoImagen[0]));
                    if (string.IsNullOrEmpty(rutaParaImagen))
                    {
                        continue;
                    }
                    rutaParaImagen = rutaParaImagen.Replace(infoImagen[0], "").Trim();
                    if (!File.Exists(rutaParaImagen))
                    {
                        continue;
                    }

                    var image = PdfImage.Load(rutaParaImagen);

                    foreach (PdfPage p in document.Pages)
                    {
                        try
                        {
                            // An entry with fewer than five fields throws here and ends the whole
                            // call with false. Non-numeric coordinates only skip the drawing.
                            if (int.TryParse(infoImagen[3], out int posicionX) && int.TryParse(infoImagen[4], out int posicionY))
                            {
                                p.Content.DrawImage(image, new PdfPoint(posicionX, posicionY));
                            }
                        }
                        catch (System.Exception)
                        {
                            return false;
                        }
                    }
                    document.Save(rutaFinalGuardado);
                }
            }
            if (File.Exists(rutaPDF) && File.Exists(rutaFinalGuardado))
            {
                MoverYEliminarArchivos.EliminarArchivo(rutaPDF);
                MoverYEliminarArchivos.MoverArchivo(rutaFinalGuardado, rutaPDF);
                MoverYEliminarArchivos.EliminarArchivo(rutaFinalGuardado);
            }
            return true;
        }
    }
}
