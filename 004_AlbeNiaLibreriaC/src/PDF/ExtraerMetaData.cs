/*
 * Reads a PDF's title, author, subject and keywords, in that order, into a list: once as an
 * ArrayList and once as a List<string>. Both return an empty list when the path is blank or the
 * file does not exist. On any exception, both append the message after whatever values were
 * already added, so callers cannot rely on a fixed count of four.
 */
using GemBox.Pdf;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;

namespace AlbeNia.LibreriaC.PDF
{
    public class ExtraerMetaData
    {
        public ArrayList ExtraerMetadata(string archivoPdf)
        {
            var metadatos = new ArrayList();
            try
            {
                if (archivoPdf.IsValidString() && File.Exists(archivoPdf))
                {
                    GemBox.Pdf.ComponentInfo.SetLicense("GEMBOX-PDF-LICENSE-KEY");
                    using (var doc = PdfDocument.Load(archivoPdf))
                    {
                        // Null entries are still added, so a value's position still identifies its
                        // field when that value is missing.
                        metadatos.Add(doc?.Info?.Title);
                        metadatos.Add(doc?.Info?.Author);
                        metadatos.Add(doc?.Info?.Subject);
                        metadatos.Add(doc?.Info?.Keywords);
                    }
                }
            }
            catch (Exception ex)
            {
                metadatos.Add(ex.Message);
            }
            return metadatos;
        }

        public List<string> ExtraerMetadataEnListaV2(string archivoPdf)
        {
            var metadatos = new List<string>();
            try
            {
                if (archivoPdf.IsValidString() && File.Exists(archivoPdf))
                {
                    ComponentInfo.SetLicense("GEMBOX-PDF-LICENSE-KEY");
                    using (PdfDocument doc = PdfDocument.Load(archivoPdf))
                    {
                        metadatos.Add(doc?.Info?.Title);
                        metadatos.Add(doc?.Info?.Author);
                        metadatos.Add(doc?.Info?.Subject);
                        metadatos.Add(doc?.Info?.Keywords);
                    }
                }
            }
            catch (Exception ex)
            {
                metadatos.Add(ex.Message);
                // The error list is copied into an ArrayList for the writer and saved next to the
                // PDF under a .txt name, so "a.pdf" becomes "a.txt".
                var meta = new ArrayList(metadatos);
                EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacion(archivoPdf.Replace(".pdf", ".txt"), meta);
            }
            return metadatos;
        }
    }
}
