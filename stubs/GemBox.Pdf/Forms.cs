// Stand-in for GemBox.Pdf (not served here): the form's signature fields and how a signed field
// looks, drawn through iTextSharp.LGPLv2.Core when the document is saved.
using System;
using System.Collections.Generic;
using System.Linq;
using GemBox.Pdf.Annotations;
using GemBox.Pdf.Content;
using GemBox.Pdf.Security;
using Org.BouncyCastle.Asn1.X509;
using Org.BouncyCastle.X509;
using iTextSharp.text;

namespace GemBox.Pdf.Annotations
{
    public enum PdfScaleCondition
    {
        /// <summary>The content is scaled down, keeping its proportions, only when it does not fit.</summary>
        ContentIsLarger
    }
}

namespace GemBox.Pdf.Forms
{
    public enum PdfTextPlacement
    {
        TextAboveIcon
    }

    public class PdfForm
    {
        public PdfFormFields Fields { get; } = new PdfFormFields();
    }

    public class PdfFormFields
    {
        internal List<PdfSignatureField> Fields { get; } = new List<PdfSignatureField>();

        /// <summary>Adds a signature field on the page; the rectangle is given in points.</summary>
        public PdfSignatureField AddSignature(PdfPage page, double left, double bottom, double width, double height)
        {
            var field = new PdfSignatureField(page, new Rectangle((float)left, (float)bottom, (float)(left + width), (float)(bottom + height)), "Signature" + (Fields.Count + 1));
            Fields.Add(field);
            return field;
        }
    }

    public class PdfSignatureField
    {
        internal PdfSignatureField(PdfPage page, Rectangle rectangle, string name) { Page = page; Rectangle = rectangle; Name = name; }
        internal PdfPage Page { get; }
        internal Rectangle Rectangle { get; }
        internal string Name { get; }
        internal PdfSigner Signer { get; private set; }

        public PdfSignatureAppearance Appearance { get; } = new PdfSignatureAppearance();

        /// <summary>Marks the field to be signed by the signer when the document is saved.</summary>
        public void Sign(PdfSigner signer) => Signer = signer ?? throw new ArgumentNullException(nameof(signer));
    }

    public class PdfSignatureAppearance
    {
        public PdfTextPlacement TextPlacement { get; set; } = PdfTextPlacement.TextAboveIcon;
        /// <summary>Share of the field's height given to the text (the rest holds the icon).</summary>
        public double TextExtent { get; set; } = 0.5;
        public PdfTextAlignment TextAlignment { get; set; } = PdfTextAlignment.Center;
        public PdfFont Font { get; set; } = new PdfFont("Helvetica", 0);
        public string Reason { get; set; }
        public string Location { get; set; }
        /// <summary>Format of the signing date in the text; empty leaves the date out.</summary>
        public string DateFormat { get; set; } = "yyyy.MM.dd HH:mm:ss zzz";
        public PdfImage Icon { get; set; }
        public PdfScaleCondition IconScaleCondition { get; set; } = PdfScaleCondition.ContentIsLarger;
        /// <summary>Share of the leftover width placed left of the icon (X) and of the leftover height below it (Y).</summary>
        public PdfPoint IconAlignment { get; set; } = new PdfPoint(0.5, 0.5);

        /// <summary>Fills in iTextSharp's appearance: signing data, and the text above the icon in the visible layer.</summary>
        internal void Draw(iTextSharp.text.pdf.PdfSignatureAppearance target, X509Certificate certificate)
        {
            var date = DateTime.Now;
            target.Reason = Reason;
            target.Location = Location;
            target.SignDate = date;
            target.Acro6Layers = true; // only the visible layer 2, no validity marks of older viewers

            var lines = new List<string> { "Digitally signed by " + string.Join(" ", certificate.SubjectDN.GetValueList(X509Name.CN)) };
            if (!string.IsNullOrEmpty(Reason)) lines.Add("Reason: " + Reason);
            if (!string.IsNullOrEmpty(Location)) lines.Add("Location: " + Location);
            if (!string.IsNullOrEmpty(DateFormat)) lines.Add("Date: " + date.ToString(DateFormat));

            var layer = target.GetLayer(2);
            float width = target.Rect.Width, height = target.Rect.Height;
            float textHeight = (float)(height * TextExtent), iconHeight = height - textHeight;

            var font = Font.ToBaseFont();
            float widest = lines.Max(l => font.GetWidthPoint(l, 1));
            float size = Font.Size > 0 ? (float)Font.Size : Math.Min(widest > 0 ? width / widest : textHeight, textHeight / (lines.Count * 1.2f));
            layer.BeginText();
            layer.SetFontAndSize(font, size);
            for (int i = 0; i < lines.Count; i++)
            {
                float x = (width - font.GetWidthPoint(lines[i], size)) / 2;
                layer.SetTextMatrix(x, height - size * (1.2f * i + 1));
                layer.ShowText(lines[i]);
            }
            layer.EndText();

            if (Icon != null && iconHeight > 0)
            {
                float scale = Math.Min(1, Math.Min(width / Icon.Width, iconHeight / Icon.Height));
                float w = Icon.Width * scale, h = Icon.Height * scale;
                layer.AddImage(Icon.ToImage(), w, 0, 0, h, (float)((width - w) * IconAlignment.X), (float)((iconHeight - h) * IconAlignment.Y));
            }
        }
    }
}
