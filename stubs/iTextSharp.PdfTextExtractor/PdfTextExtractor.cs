// Stand-in for iTextSharp.text.pdf.parser.PdfTextExtractor (text extraction of iTextSharp), which
// iTextSharp.LGPLv2.Core does not have. Only GetTextFromPage, as AlbeNia.Libreria's SepararHojasPDF
// calls it: the page is copied out of the reader with iTextSharp, and PdfPig reads its text in
// content order, with spaces between words and line breaks between lines.
using System.IO;
using PdfPigDocumento = UglyToad.PdfPig.PdfDocument;
using UglyToad.PdfPig.DocumentLayoutAnalysis.TextExtractor;

namespace iTextSharp.text.pdf.parser
{
    public static class PdfTextExtractor
    {
        public static string GetTextFromPage(PdfReader reader, int pageNumber)
        {
            var pagina = new MemoryStream();
            var documento = new Document(reader.GetPageSizeWithRotation(pageNumber));
            var copia = new PdfCopy(documento, pagina);
            documento.Open();
            copia.AddPage(copia.GetImportedPage(reader, pageNumber));
            documento.Close();

            using (PdfPigDocumento pdf = PdfPigDocumento.Open(pagina.ToArray()))
            {
                return ContentOrderTextExtractor.GetText(pdf.GetPage(1));
            }
        }
    }
}
