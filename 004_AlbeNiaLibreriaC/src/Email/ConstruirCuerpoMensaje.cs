/*
 * Fills an HTML email template through string.Format placeholders, using values from an electronic
 * document or from a payroll detail record. For UBL documents it reads the customer, supplier,
 * number, amount and dates, and it may reread the invoice XML from disk to get a due date. Before
 * formatting, it lets FuncioanesCorreoComplementarias.AgregarBotonesCuerpoMensaje fill the button
 * placeholders from {7} upward. Both overloads report failures through ProcesarEventos and then
 * rethrow.
 */
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Modelos.TablasBaseDatos;
using AlbeNia.LibreriaC.Utilidades;
using AlbeNia.UBL2.Interfaz;
using System;
using System.Net;
using System.Text;
using AlbeNia.Ubl2;
using AlbeNia.Ubl2.Cac;
using AlbeNia.Ubl2.Udt;

namespace AlbeNia.LibreriaC.Email
{
    public class ConstruirCuerpoMensaje
    {
        /// <summary>
        /// Placeholders {0} to {6} receive, in order, the customer name, customer tax id, supplier
        /// name, document number, amount, issue date and due date. The text values are HTML-encoded
        /// but the two dates are not. Literal braces in the template must be doubled because
        /// string.Format parses them.
        /// </summary>
        public static string GenerarCuerpoMensaje(string plantillaHTML, IElectronicDocument XML,
            string configuracionBotones, string tipoDocumento, string logoEmpresa, string? rutaXML)
        {
            string cuerpoMensaje = plantillaHTML;

            try
            {
                // Buscamos por RegistrationName o Name y si existe alguno, mostrarlo
                string nombreCliente = XML.AccountingCustomerParty?.Party?.PartyTaxScheme?[0]?.RegistrationName
                                           ?.Value ??
                                       XML.AccountingCustomerParty.Party.PartyName?[0]?.Name?.Value ?? "";

                string clienteNit = XML.AccountingCustomerParty.Party.PartyTaxScheme?[0].CompanyID?.Value ?? "";
                string nombreProveedor =
                    XML.AccountingSupplierParty.Party.PartyTaxScheme?[0].RegistrationName?.Value ?? "";
                string documentoNumero = XML?.ID?.Value ?? "";
                string documentoMoneda = string.IsNullOrWhiteSpace(XML?.DocumentCurrencyCode?.Value)
                    ? ""
                    : XML.DocumentCurrencyCode.Value;
                
                // The amount becomes "$ " plus the DarFormatoValor result plus the currency code,
                // so it ends in " COP" when DocumentCurrencyCode is COP. When there is no
                // PayableAmount it stays empty.
                string documentoValor = XML?.LegalMonetaryTotal?.PayableAmount?.Value.ToString() is {} value
                    ? string.IsNullOrWhiteSpace($"{value}")
                        ? ""
                        : $"$ {FormatearValoresAEstandarDIAN.DarFormatoValor(".", ",", XML.LegalMonetaryTotal.PayableAmount.Value.ToString(), false, false)} {documentoMoneda}"
                    : "";

                string documentoFecha = XML.IssueDate.Value.ToString("yyy-MM-dd") ?? "";
                string documentoFechaVencimiento = "";
                // The due date comes from the first PaymentMeans when that entry has one. Only
                // document types "01", "02" and "03" fall back to reading the file at rutaXML as
                // an InvoiceType and using its DueDate, so other types keep an empty due date.
                if (XML?.PaymentMeans?.Length > 0 && XML.PaymentMeans?[0]?.PaymentDueDate != null)
                {
                    documentoFechaVencimiento =
                        XML.PaymentMeans[0]?.PaymentDueDate?.Value.ToString("yyy-MM-dd") ?? "";
                }
                else if (tipoDocumento == "01" || tipoDocumento == "02" || tipoDocumento == "03")
                {
                    var infoAdicional = LeerArchivos.DeserializarXmlDesdeArchivo<InvoiceType>(rutaXML,
                        new UTF8Encoding(false));
                    documentoFechaVencimiento = infoAdicional?.DueDate?.Value == null
                        ? ""
                        : infoAdicional.DueDate.Value.ToString("yyy-MM-dd");
                }

                // Buttons are added only when the logo name has something besides dots, so "" or
                // "." leave the template as it is. Button placeholders from {7} up must be
                // replaced before string.Format runs, because Format receives only seven
                // arguments.
                if (!string.IsNullOrWhiteSpace(logoEmpresa.Replace(".", "")))
                    cuerpoMensaje = FuncioanesCorreoComplementarias.AgregarBotonesCuerpoMensaje(
                        configuracionBotones: configuracionBotones, cuerpoDeMensaje: cuerpoMensaje,
                        documentoElectronico: XML, tipoDocumento: tipoDocumento);

                return string.Format(cuerpoMensaje, WebUtility.HtmlEncode(nombreCliente),
                    WebUtility.HtmlEncode(clienteNit), WebUtility.HtmlEncode(nombreProveedor),
                    WebUtility.HtmlEncode(documentoNumero), WebUtility.HtmlEncode(documentoValor), documentoFecha,
                    documentoFechaVencimiento);
            }
            catch (Exception error)
            {
                ProcesarEventos procesarErrores = new ProcesarEventos();
                // The error is recorded under the email event path and then rethrown unchanged, so
                // the caller still receives the original exception.
                procesarErrores.ProcesarEventos(RutaPrincipal.EventoCorreo, RutaArchivoAEnviar: "",
                    encabezadoNomina: "_ _ _ _", NITProveedor: "", Mensaje: error.Message, Detalles: error.StackTrace);
                throw;
            }
        }

        /// <summary>
        /// In the payroll variant, {0} is the customer name, {1} the company name and {2} the
        /// document number. {3} is "Nomina Individual de Ajuste" only when documentoTipo is "103"
        /// and "Nomina Individual" otherwise. {4} is the date as yyyy-MM-dd and {5} the QR text. A
        /// null record yields empty strings and the plain label.
        /// </summary>
        public static string GenerarCuerpoMensaje(string plantillaHTML,
            NominaElectronicaDetalle nominaElectronicaDetalle)
        {
            string cuerpoMensaje = plantillaHTML;
            try
            {
                return string.Format(cuerpoMensaje,
                    WebUtility.HtmlEncode(nominaElectronicaDetalle?.clienteNombre ?? ""),
                    WebUtility.HtmlEncode(nominaElectronicaDetalle?.empresaNombre ?? ""),
                    WebUtility.HtmlEncode(nominaElectronicaDetalle?.documentoNumero ?? ""),
                    nominaElectronicaDetalle?.documentoTipo == "103"
                        ? "Nomina Individual de Ajuste"
                        : "Nomina Individual",
                    nominaElectronicaDetalle?.documentoFecha.ToString("yyyy-MM-dd") ?? "",
                    WebUtility.HtmlEncode(nominaElectronicaDetalle?.documentoQR ?? ""));
            }
            catch (Exception error)
            {
                ProcesarEventos procesarErrores = new ProcesarEventos();
                procesarErrores.ProcesarEventos(RutaPrincipal.EventoCorreo, RutaArchivoAEnviar: "",
                    encabezadoNomina: "_ _ _ _", NITProveedor: "", Mensaje: error.Message, Detalles: error.StackTrace);
                throw;
            }
        }
    }
}
