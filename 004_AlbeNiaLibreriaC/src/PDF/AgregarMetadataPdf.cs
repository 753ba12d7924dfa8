/*
 * Writes a title, an author and one metadata text into a PDF's document info, then saves the
 * result as a copy. Failure is reported by returning the exception message instead of throwing. An
 * empty string means either success or a blank or missing input path.
 */
using GemBox.Pdf;
using System;
using System.IO;

namespace AlbeNia.LibreriaC.PDF
{
    public static class AgregarMetadataPdf
    {
        public static string InsertarMetadata(string archivo, string metadata, string titulo, string autor)
        {
            if (string.IsNullOrEmpty(archivo) || !File.Exists(archivo))
            {
                return string.Empty;
            }
            else
            {
                try
                {
                    GemBox.Pdf.ComponentInfo.SetLicense("GEMBOX-PDF-LICENSE-KEY");
                    using (var doc = PdfDocument.Load(archivo))
                    {
                        var metadataDoc = doc.Info;
                        metadataDoc.Title = titulo;
                        metadataDoc.Author = autor;
                        metadataDoc.Subject = metadata;
                        metadataDoc.Keywords = metadata;
                        // The source file stays untouched because every ".pdf" in the path is
                        // replaced, so "C:\f\a.pdf" is saved as "C:\f\a_CM.pdf".
                        doc.Save(archivo.Replace(".pdf", "_CM.pdf"));
                    }
                }
                catch (Exception e)
                {
                    return e.Message;
                }
                return string.Empty;
            }
        }
    }
}
