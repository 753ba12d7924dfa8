/*
 * Helpers shared by the email body and the sender. One replaces numbered button placeholders in an
 * HTML template with per-document button markup. The other builds the "path,contentId|..." list of
 * inline images that EnviarCorreos attaches. Both read the same button configuration text and
 * treat types "91" and "92" specially: they drop those types' Acuse, Aceptar, Rechazar and Pagar
 * images and their non-DIAN buttons, but keep the DIAN search button.
 */
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;
using AlbeNia.UBL2.Interfaz;
using System;
using System.Linq;

namespace AlbeNia.LibreriaC.Email
{
    public static class FuncioanesCorreoComplementarias
    {
        public static string AgregarBotonesCuerpoMensaje(
            string configuracionBotones,
            string cuerpoDeMensaje,
            IElectronicDocument documentoElectronico,
            string tipoDocumento)
        {
            string respuesta = cuerpoDeMensaje;
            // Each CRLF-separated line of the configuration is the markup of one button, and line
            // i fills placeholder {i+7}, so the first line replaces {7}.
            string[] linksBotonesCuerpoCorreo = configuracionBotones.Split(new[] { "\r\n" }, StringSplitOptions.None);

            int i = 0;
            // The loop stops at the first placeholder number missing from the template, so with
            // {7} followed by {9}, the {9} is left in place.
            while (respuesta.Contains("{" + (i + 7) + "}")) // Se suman 7 porque los marcadores {0} a {6} se usan para los datos del documento
            {
                try
                {
                    // A "{3}" inside the button is replaced with the encrypted document ID with
                    // its dashes removed. When the template has more button placeholders than
                    // configuration lines, the extra placeholders become empty.
                    string botonRemplazado = i < linksBotonesCuerpoCorreo.Length
                        ? linksBotonesCuerpoCorreo[i]
                            .Replace("{3}",
                                EncriptarSHA256.Encrypt(
                                    documentoElectronico?.ID?.Value.Replace("-", "") ?? "", "CLAVE_ENCRIPTACION_PLACEHOLDER"))
                        : "";

                    if (botonRemplazado.Contains("LogoBuscarDIAN") &&
                        !string.IsNullOrWhiteSpace(documentoElectronico?.ProfileExecutionID?.Value))
                    {
                        // A ProfileExecutionID containing "2" selects the catalogo-vpfe-hab host,
                        // and any other value selects the catalogo-vpfe host. "{4}" becomes that
                        // search URL followed by the document UUID.
                        string ambiente = documentoElectronico.ProfileExecutionID.Value.Contains("2")
                            ? "https://catalogo-vpfe-hab.dian.gov.co/document/searchqr?documentkey="
                            : "https://catalogo-vpfe.dian.gov.co/document/searchqr?documentkey=";
                        botonRemplazado = botonRemplazado.Replace("{4}", ambiente + documentoElectronico?.UUID?.Value);
                    }
                    else if (tipoDocumento != "91" && tipoDocumento != "92")
                    {
                        if (botonRemplazado.Contains("&estadoFactura="))
                        {
                            // Only the single character after "&estadoFactura=" is encrypted, so
                            // "&estadoFactura=A" becomes "&estadoFactura=" followed by the
                            // encryption of "A".
                            var estadoString = botonRemplazado.SafeSubstring(
                                botonRemplazado.IndexOf("&estadoFactura=") + "&estadoFactura=".Length, 1);
                            botonRemplazado = botonRemplazado.Replace("&estadoFactura=" + estadoString,
                                "&estadoFactura=" + EncriptarSHA256.Encrypt(estadoString, "CLAVE_ENCRIPTACION_PLACEHOLDER"));
                        }
                    }
                    else
                    {
                        // For types "91" and "92", every button other than the DIAN search button
                        // is emptied.
                        botonRemplazado = string.Empty;
                    }

                    // Double quotes are stripped from the button text before it is placed in the
                    // template.
                    if (respuesta.Contains("{" + (i + 7) + "}"))
                        respuesta = respuesta.Replace("{" + (i + 7) + "}", botonRemplazado.Replace("\"", ""));
                }
                catch (Exception erro)
                {
                    ProcesarEventos procesarEventos = new ProcesarEventos();
                    procesarEventos.ProcesarEventos(RutaPrincipal.EventoCorreo, RutaArchivoAEnviar: "",
                        encabezadoNomina: "_ _ _ _", NITProveedor: "", Mensaje: erro.Message, Detalles: erro.StackTrace);
                    throw;
                }

                i++;
            }

            return respuesta;
        }

        public static string? ObtenerRutasImagenes(
            string nombreImganeLogo,
            string? botonesEnConfiguracion,
            string tipoDocumento)
        {
            // When the logo name is missing, blank or just ".", there are no inline images and the
            // caller gets null.
            if (string.IsNullOrWhiteSpace(nombreImganeLogo) || nombreImganeLogo == ".")
                return null;
            // Each entry is "path,contentId" and entries are joined with "|", which is the format
            // EnviarCorreos splits. Content ids equal the file names, except for the company logo,
            // which is always LogoEmpresa.png, so logo "emp.png" gives RutaConfigOEmail +
            // "emp.png,LogoEmpresa.png".
            string imagenesRutas =
                RutaPrincipal.RutaConfigOEmail + nombreImganeLogo + ",LogoEmpresa.png|" + // Logo de la empresa
                RutaPrincipal.RutaConfigOEmail + "Reciclar.png,Reciclar.png|" + // Logo Reciclar
                RutaPrincipal.RutaConfigOEmail + "LogoSendEmail.png,LogoSendEmail.png"; // Firma de SendEmail

            // A button image is added only when the configuration mentions it. Apart from the DIAN
            // search logo, button images are also added only for types other than "91" and "92".
            if (botonesEnConfiguracion.Contains("LogoAcuse.png") && tipoDocumento != "91" && tipoDocumento != "92")
                imagenesRutas += "|" + RutaPrincipal.RutaConfigOEmail + "LogoAcuse.png,LogoAcuse.png";
            if (botonesEnConfiguracion.Contains("LogoAceptar.png") && tipoDocumento != "91" && tipoDocumento != "92")
                imagenesRutas += "|" + RutaPrincipal.RutaConfigOEmail + "LogoAceptar.png,LogoAceptar.png";
            if (botonesEnConfiguracion.Contains("LogoRechazar.png") && tipoDocumento != "91" && tipoDocumento != "92")
                imagenesRutas += "|" + RutaPrincipal.RutaConfigOEmail + "LogoRechazar.png,LogoRechazar.png";
            if (botonesEnConfiguracion.Contains("LogoPagar.png") && tipoDocumento != "91" && tipoDocumento != "92")
                imagenesRutas += "|" + RutaPrincipal.RutaConfigOEmail + "LogoPagar.png,LogoPagar.png";
            if (botonesEnConfiguracion.Contains("LogoBuscarDIAN.png"))
                imagenesRutas += "|" + RutaPrincipal.RutaConfigOEmail + "LogoBuscarDIAN.png,LogoBuscarDIAN.png";

            return imagenesRutas;
        }
    }
}
