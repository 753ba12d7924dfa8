// Stand-in for GemBox.Pdf (not served here): the members the suite calls. A document keeps the
// loaded file and the changes asked for (metadata, images, a signature); Save writes them through
// iTextSharp.LGPLv2.Core, and signs with the PKCS#12 key through the BouncyCastle it brings.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using GemBox.Pdf.Content;
using GemBox.Pdf.Forms;
using iTextSharp.text.pdf;
using iTextSharp.text.pdf.security;

namespace GemBox.Pdf
{
    public static class ComponentInfo
    {
        /// <summary>Accepts any key; the stand-in has no licence of its own to check.</summary>
        public static void SetLicense(string serialKey) { }
    }

    /// <summary>A position in PDF points from the page's lower-left corner.</summary>
    public struct PdfPoint
    {
        public PdfPoint(double x, double y) { X = x; Y = y; }
        public double X { get; set; }
        public double Y { get; set; }
    }

    /// <summary>The document information entries; a null value removes the entry on save.</summary>
    public class PdfDocumentInformation
    {
        public string Title { get; set; }
        public string Author { get; set; }
        public string Subject { get; set; }
        public string Keywords { get; set; }
    }

    public class PdfPage
    {
        internal PdfPage(int number) { Number = number; Content = new PdfContent(); }
        internal int Number { get; }
        public PdfContent Content { get; }
    }

    public class PdfDocument : IDisposable
    {
        private readonly byte[] original;

        private PdfDocument(byte[] bytes)
        {
            original = bytes;
            var reader = new PdfReader(bytes);
            try
            {
                var info = reader.Info;
                string Get(string key) => info != null && info.ContainsKey(key) ? info[key] : null;
                Info = new PdfDocumentInformation { Title = Get("Title"), Author = Get("Author"), Subject = Get("Subject"), Keywords = Get("Keywords") };
                Pages = Enumerable.Range(1, reader.NumberOfPages).Select(n => new PdfPage(n)).ToList();
            }
            finally
            {
                reader.Close();
            }
            Form = new PdfForm();
        }

        public PdfDocumentInformation Info { get; }
        public IList<PdfPage> Pages { get; }
        public PdfForm Form { get; }

        public static PdfDocument Load(string path) => new PdfDocument(File.ReadAllBytes(path));

        /// <summary>Writes the loaded file with every change made so far to <paramref name="path"/>.</summary>
        public void Save(string path)
        {
            var reader = new PdfReader(original);
            var signed = Form.Fields.Fields.FirstOrDefault(f => f.Signer != null);
            using (var output = new MemoryStream())
            {
                var stamper = signed != null ? PdfStamper.CreateSignature(reader, output, '\0') : new PdfStamper(reader, output);
                var more = new System.util.NullValueDictionary<string, string>();
                more["Title"] = Info.Title;
                more["Author"] = Info.Author;
                more["Subject"] = Info.Subject;
                more["Keywords"] = Info.Keywords;
                stamper.MoreInfo = more;
                foreach (var page in Pages)
                {
                    page.Content.WriteTo(stamper.GetOverContent(page.Number));
                }
                foreach (var field in Form.Fields.Fields.Where(f => f != signed))
                {
                    var r = field.Rectangle;
                    stamper.AddSignature(field.Name, field.Page.Number, r.Left, r.Bottom, r.Right, r.Top);
                }
                if (signed != null)
                {
                    var appearance = stamper.SignatureAppearance;
                    appearance.SetVisibleSignature(signed.Rectangle, signed.Page.Number, signed.Name);
                    var id = signed.Signer.DigitalId;
                    signed.Appearance.Draw(appearance, id.Certificate);
                    // Closes the stamper after writing the CMS (SHA-256) signature into the file.
                    MakeSignature.SignDetached(appearance, signed.Signer, id.Chain, null, null, null, 0, CryptoStandard.Cms);
                }
                else
                {
                    stamper.Close();
                }
                reader.Close();
                File.WriteAllBytes(path, output.ToArray());
            }
        }

        public void Dispose() { }
    }
}
