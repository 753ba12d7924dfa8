using System;
using System.Collections.Generic;
using System.IO;
using GemBox.Pdf;
using GemBox.Pdf.Annotations;
using GemBox.Pdf.Content;
using GemBox.Pdf.Forms;
using GemBox.Pdf.Security;
using AlbeNia.Libreria;

namespace AlbeNia.LibreriaC.Utilidades
{
    /// <summary>
    /// Signs the first page of a PDF with a visible signature field placed by settings in
    /// CertificadoDigitalPDF.ini.
    /// </summary>
    public class AgregarCertificadoDigitalPDF
    {
        /// <summary>
        /// Returns "" on success, or the error message and stack trace on failure.
        /// </summary>
        public string AgregarCertitificadoDigitalAPDF(string rutaOrigenPDF, string rutaDestinoPDF, string rutaCertificadoDigitalPDF, string contrasenaCertificadoDigitalPDF)
        {
            string respuesta = "";

            try
            {
                List<string> valoresConfiguracionCertudigipdf = LeerArchivos.LeerArchivoALista(Path.Combine(RutaPrincipal.RutaConfigOMensajes, "CertificadoDigitalPDF.ini"));
                ComponentInfo.SetLicense("GEMBOX-PDF-LICENSE-KEY");

                using (PdfDocument document = PdfDocument.Load(rutaOrigenPDF))
                {
                    // The ini lines are read by position: lines 0 to 3 hold coordinates and 4 and
                    // 5 hold reason and location, each as "name=value".
                    double llx = Convert.ToDouble(valoresConfiguracionCertudigipdf[0].Split('=')[1].Trim());
                    double lly = Convert.ToDouble(valoresConfiguracionCertudigipdf[1].Split('=')[1].Trim());
                    double uly = Convert.ToDouble(valoresConfiguracionCertudigipdf[2].Split('=')[1].Trim());
                    double urx = Convert.ToDouble(valoresConfiguracionCertudigipdf[3].Split('=')[1].Trim());

                    // Add a signature field to the first page.
                    PdfSignatureField signatureField = document.Form.Fields.AddSignature(
                        document.Pages[0], uly, urx, llx, lly);

                    // You can optionally customize how the signature field will look
                    // by setting its appearance before signing.

                    // Place (and optionally align) the field's text with the field's dimensions.
                    PdfSignatureAppearance signatureFieldAppearance = signatureField.Appearance;
                    signatureFieldAppearance.TextPlacement = PdfTextPlacement.TextAboveIcon;
                    // Text takes 0.4 of the field, leaving the rest for the icon.
                    signatureFieldAppearance.TextExtent = 0.4;
                    signatureFieldAppearance.TextAlignment = PdfTextAlignment.Center;

                    // Set its font.
                    signatureFieldAppearance.Font = new PdfFont("Times New Roman", 0);

                    // Add the signature digitally signed info.
                    signatureFieldAppearance.Reason = valoresConfiguracionCertudigipdf[4].Split('=')[1].Trim(); ;
                    signatureFieldAppearance.Location = valoresConfiguracionCertudigipdf[5].Split('=')[1].Trim(); ;
                    // An empty date format keeps a date out of the visible text.
                    signatureFieldAppearance.DateFormat = string.Empty;

                    // Add an icon to the field representing a stamp.
                    signatureFieldAppearance.Icon = PdfImage.Load(Path.Combine(RutaPrincipal.RutaConfigOMensajes, "Certificado.png"));
                    signatureFieldAppearance.IconScaleCondition = PdfScaleCondition.ContentIsLarger;
                    signatureFieldAppearance.IconAlignment = new PdfPoint(1, 0);

                    PdfDigitalId digitalId = new PdfDigitalId(rutaCertificadoDigitalPDF, contrasenaCertificadoDigitalPDF);
                    PdfSigner signer = new PdfSigner(digitalId);

                    // Now that the signature field has been customized sign it using the PDF signer.
                    signatureField.Sign(signer);

                    // Save the PDF file to see the result.
                    document.Save(rutaDestinoPDF.Replace(".pdf", "_Firmado.pdf"));
                    // The signed copy is written to a "_Firmado.pdf" name, then copied over the
                    // destination. A destination without ".pdf" makes both paths the same.
                    File.Copy(rutaDestinoPDF.Replace(".pdf", "_Firmado.pdf"), rutaDestinoPDF, true);
                }
            }
            catch (Exception e)
            {
                respuesta = e.Message + " - " + e.StackTrace;
            }

            return respuesta;
        }
    }
}
