// Stand-in for GemBox.Pdf (not served here): page content, images and fonts, drawn through
// iTextSharp.LGPLv2.Core when the document is saved.
using System.Collections.Generic;
using System.IO;
using iTextSharp.text.pdf;

namespace GemBox.Pdf.Content
{
    public enum PdfTextAlignment
    {
        Center
    }

    /// <summary>A font by face name; size 0 lets the text fill the space it is given.</summary>
    public class PdfFont
    {
        public PdfFont(string faceName, double size) { FaceName = faceName; Size = size; }
        internal string FaceName { get; }
        internal double Size { get; }

        /// <summary>The standard PDF font nearest the face name (Helvetica unless Times or Courier).</summary>
        internal BaseFont ToBaseFont()
        {
            var name = (FaceName ?? "").ToLowerInvariant();
            var font = name.Contains("times") ? BaseFont.TIMES_ROMAN : name.Contains("courier") ? BaseFont.COURIER : BaseFont.HELVETICA;
            return BaseFont.CreateFont(font, BaseFont.WINANSI, false);
        }
    }

    public class PdfImage
    {
        private readonly byte[] bytes;

        private PdfImage(byte[] bytes)
        {
            this.bytes = bytes;
            var image = ToImage();
            Width = image.Width;
            Height = image.Height;
        }

        /// <summary>Natural size in points (one point per pixel).</summary>
        internal float Width { get; }
        internal float Height { get; }

        public static PdfImage Load(string path) => new PdfImage(File.ReadAllBytes(path));

        internal iTextSharp.text.Image ToImage() => iTextSharp.text.Image.GetInstance(bytes);
    }

    /// <summary>What is drawn over a page's existing content.</summary>
    public class PdfContent
    {
        private readonly List<KeyValuePair<PdfImage, PdfPoint>> images = new List<KeyValuePair<PdfImage, PdfPoint>>();

        /// <summary>Draws the image at its natural size with its lower-left corner at the position.</summary>
        public void DrawImage(PdfImage image, PdfPoint position) => images.Add(new KeyValuePair<PdfImage, PdfPoint>(image, position));

        internal void WriteTo(PdfContentByte over)
        {
            foreach (var drawn in images)
            {
                over.AddImage(drawn.Key.ToImage(), drawn.Key.Width, 0, 0, drawn.Key.Height, (float)drawn.Value.X, (float)drawn.Value.Y);
            }
        }
    }
}
