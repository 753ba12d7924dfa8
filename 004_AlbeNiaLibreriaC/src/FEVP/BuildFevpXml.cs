/*
 * Builds a Colombian DIAN UBL 2.1 invoice, credit note or debit note from a flat
 * ElectronicInvoiceXmlDto of strings and parallel string lists, computes its CUFE, CUDE or CUDS
 * hash and QR text, and can save an unsigned XML copy. BuildXml picks the document type, the
 * type-specific method fills lines and type-only parts, then DocumentoElectronicoLlenarDatosXML
 * fills the shared header, parties, totals and taxes and last derives the UUID from totals it has
 * just set. List elements at the same index in the DTO belong to the same line, reference or party
 * entry. Most helpers catch exceptions, log them through ProcesarEventos and return null or a
 * partly filled object, so a failure leaves gaps instead of stopping the build. The CUFE, its
 * plain string and the QR summary are also written to static fields of
 * GuardarEventosProcesamiento, shared state that outlives this builder.
 */
namespace AlbeNia.LibreriaC.FEVP
{
    using System;
    using System.Collections.Generic;
    using System.Globalization;
    using System.IO;
    using System.Linq;
    using System.Security.Cryptography;
    using System.Text;
    using AlbeNia.Libreria;
    using AlbeNia.LibreriaC.DIAN;
    using AlbeNia.LibreriaC.Utilidades;
    using AlbeNia.UBL2.DIAN;
    using AlbeNia.UBL2.Interfaz;
    using AlbeNia.UBL2.Sts.DIAN;
    using AlbeNia.Ubl2;
    using AlbeNia.Ubl2.Cac;
    using AlbeNia.Ubl2.Ext;
    using AlbeNia.Ubl2.Sectores;
    using AlbeNia.Ubl2.Udt;

    /// <summary>
    /// Builder for one document: the constructor only captures the DTO, document type, output path
    /// and settings, and BuildXml is the only public method; each call creates a fresh UBL object
    /// and recomputes the hashes and static results.
    /// </summary>
    public class BuildFevpXml
    {
        /// <summary>
        /// Logger shared by every catch block in the class; the third argument carries the current
        /// document index from GuardarEventosProcesamiento in most calls and only "_ _ _ _" in some
        /// helpers.
        /// </summary>
        private readonly ProcesarEventos Eventos = new ();
        /// <summary>
        /// Settings read by fixed keys: BuildXml indexes "Software Enviar DIAN" directly, so a
        /// dictionary without that key throws KeyNotFoundException there, while
        /// GenerarCodigoSguridad reads "Software PIN" through TryGetValue and has a fallback.
        /// </summary>
        private readonly Dictionary<string, string> parametrosConfiguradosSeguridadDict;
        /// <summary>
        /// Source of every value written to the XML; list elements at the same index describe the
        /// same entry, and the nested line lists (a list of lists) hold one inner list per invoice
        /// line.
        /// </summary>
        private readonly ElectronicInvoiceXmlDto datosXML;
        /// <summary>
        /// Drives the branches in BuildXml, GenerarCUFE, CufeAlgorithm and CrearUBLExtension; only
        /// "Invoice", "CreditNote" and "DebitNote" build a document, and the comparisons are
        /// case-sensitive.
        /// </summary>
        private readonly string documentType;
        /// <summary>
        /// Base path without extension; BuildXml appends "_SinFirma.xml" to it.
        /// </summary>
        private readonly string xmlFileRoute;

        /// <summary>
        /// Stores its arguments and triggers one resolution load; no XML is built until BuildXml
        /// runs, and a null valoresXML is accepted here but makes the later build steps throw and
        /// log.
        /// </summary>
        public BuildFevpXml(string tipoDeDocumento, ElectronicInvoiceXmlDto valoresXML, string rutaArchivoXML, Dictionary<string, string> parametrosConfiguradosSeguridadDict)
        {
            this.datosXML = valoresXML;
            this.documentType = tipoDeDocumento;
            this.parametrosConfiguradosSeguridadDict = parametrosConfiguradosSeguridadDict;
            this.xmlFileRoute = rutaArchivoXML;
            // The three values are read with null propagation, so a null DTO passes three nulls
            // instead of throwing in the constructor; the call runs once per builder, before
            // BuildXml.
            new FuncionesDianComplementarias().CargarDatosResolucion(valoresXML?.STSCompanyID, valoresXML?.InvoiceAuthorization, valoresXML?.Prefix);
        }

        /// <summary>
        /// Creates the UBL object for documentType, fills it, and writes an unsigned copy only when
        /// the setting "Software Enviar DIAN" is exactly "SI"; the built object is local, so
        /// without that setting the remaining outputs are the static values set in
        /// GuardarEventosProcesamiento.
        /// </summary>
        public void BuildXml()
        {
            switch (this.documentType)
            {
                case "Invoice":
                    AlbeNia.Ubl2.InvoiceType invoice = new ();
                    this.InvoiceCrearXML(invoice);

                    // Exact, case-sensitive comparison: "si" or "Si" skips the save.
                    if (this.parametrosConfiguradosSeguridadDict["Software Enviar DIAN"] == "SI")
                    {
                        // The file name is the route plus a fixed suffix, for example a route of
                        // out/FE123 becomes out/FE123_SinFirma.xml; the save still happens after a
                        // fill step has logged an exception, because those steps catch their own
                        // errors.
                        AlbeNia.LibreriaC.Utilidades.EscribirArchivos.SaveXmlInFile(invoice, this.xmlFileRoute + "_SinFirma.xml");
                    }

                    break;
                case "CreditNote":
                    AlbeNia.Ubl2.CreditNoteType creditNote = new ();
                    this.CreditNoteCrearXML(creditNote);

                    if (this.parametrosConfiguradosSeguridadDict["Software Enviar DIAN"] == "SI")
                    {
                        AlbeNia.LibreriaC.Utilidades.EscribirArchivos.SaveXmlInFile(creditNote, this.xmlFileRoute + "_SinFirma.xml");
                    }

                    break;
                case "DebitNote":
                    AlbeNia.Ubl2.DebitNoteType debitNore = new ();
                    this.DebitNoteCrearXML(debitNore);

                    if (this.parametrosConfiguradosSeguridadDict["Software Enviar DIAN"] == "SI")
                    {
                        AlbeNia.LibreriaC.Utilidades.EscribirArchivos.SaveXmlInFile(debitNore, this.xmlFileRoute + "_SinFirma.xml");
                    }

                    break;
                default:
                    // An unknown or null type builds nothing and writes no file; it only sets the
                    // static error message.
                    GuardarEventosProcesamiento.MensajeErrorXML = "Tag @FAD12 no contiene un tipo de documento valido, favor revsar.";
                    break;
            }
        }

        /// <summary>
        /// Fills the invoice-only parts (due date, type code, delivery terms, prepaid payments,
        /// withholding taxes and lines), then the shared parts, and last the custom-field
        /// extension, which depends on totals set by the shared step; any exception is logged and
        /// the half-filled invoice is left as is.
        /// </summary>
        private void InvoiceCrearXML(IInvoiceType documentoInvoiceXML)
        {
            try
            {
                // DueDate is cast from the raw DTO string without reformatting, unlike IssueDate
                // in DocumentoElectronicoLlenarDatosXML.
                documentoInvoiceXML.DueDate = (DateType)this.datosXML.DueDate;
                FuncionesDianComplementarias funcionesDianComplementarias = new ();
                // When the contingency check is true the XML type code becomes "04" whatever the
                // DTO says, but datosXML.TypeCode itself is not changed, so ProfileID,
                // CufeAlgorithm and GenerarCUFE still branch on the DTO code.
                documentoInvoiceXML.InvoiceTypeCode = (CodeType)(funcionesDianComplementarias.EsContingenciaDIANFEVP() ? "04" : this.datosXML.TypeCode);
                // Invoices keep the whole DeliveryTerms array, while notes keep only its first
                // element in NotaElectronicaLlenarDatosXML.
                documentoInvoiceXML.DeliveryTerms = this.DeliveryTerms();
                // Prepaid payments are built only when EsListaValida(true) accepts
                // PrepaidPaymentID; otherwise the element is null.
                documentoInvoiceXML.PrepaidPayment = this.datosXML.PrepaidPaymentID.EsListaValida(true) ? this.PrepaidPayment() : null;
                // Withholding totals reuse CrearTaxTotal with the WTT lists; the three per-unit
                // arguments are null and no rounding list is given, so each total gets a rounding
                // amount of 0.00.
                documentoInvoiceXML.WithholdingTaxTotal = this.datosXML.WTTTaxAmountValue.EsListaValida(true) ? this.CrearTaxTotal(this.datosXML.WTTTaxAmountValue, this.datosXML.WTTTSTaxableAmountValue, this.datosXML.WTTTSTaxAmountValue, this.datosXML.WTTSPercent, this.datosXML.WTTTSTaxSchemeID, this.datosXML.WTTTSTaxSchemeName, null, null, null, this.datosXML.DocumentCurrencyCode) : null;

                // Invoice lines are gated by EsListaValida(false), while credit and debit notes
                // only test Count > 0.
                if (this.datosXML.InvoiceLineID.EsListaValida(false))
                {
                    // One slot per InvoiceLineID entry when any entry is non-null, otherwise an
                    // empty array; InvoiceLine fills the slots in place, so the array must be
                    // assigned before that call. For example three IDs give three slots, filled
                    // from index 0 to 2 of every line list.
                    documentoInvoiceXML.InvoiceLine = this.datosXML?.InvoiceLineID?.Any(x => x != null) == true
                        ? new InvoiceLineType[this.datosXML.InvoiceLineID.Count]
                        : new InvoiceLineType[0];
                    this.InvoiceLine(documentoInvoiceXML.InvoiceLine);
                }

                // Builds UBLExtensions, LegalMonetaryTotal, DocumentCurrencyCode and the UUID,
                // which the custom-field step below reads.
                this.DocumentoElectronicoLlenarDatosXML(documentoInvoiceXML);

                // Add CustomFieldExtension after base DIAN UBLExtensions
                if (this.datosXML.CustomFieldName1.IsValidString() && this.datosXML.CustomFieldValue1.IsValidString())
                {
                    // Runs only when the first custom name and value are both valid strings; it
                    // must stay after the shared step because it reads LegalMonetaryTotal,
                    // DocumentCurrencyCode, WithholdingTaxTotal and the existing UBLExtensions.
                    this.CreateCustomFieldExtension(documentoInvoiceXML);
                }
            }
            catch (Exception ex)
            {
                // Logs and swallows, so BuildXml still saves the partly filled invoice when saving
                // is enabled.
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }
        }

        /// <summary>
        /// Appends one UBL extension holding a fixed list of named fields whose values come from
        /// totals already in the invoice, plus one or two caller-defined pairs; nothing else in the
        /// class reads these fields back.
        /// </summary>
        private void CreateCustomFieldExtension(IInvoiceType documentoInvoiceXML)
        {
            // Sums TaxAmount over the withholding totals; Sum over nullable decimals skips null
            // amounts, and a null WithholdingTaxTotal makes the whole result null. For example
            // totals of 1500.00 and 300.00 give 1800.00.
            decimal? totalRetenciones = documentoInvoiceXML?.WithholdingTaxTotal?.Sum(x => x.TaxAmount?.Value);
            // No withholding gives "0"; otherwise decimal.ToString runs with the current culture,
            // so the decimal separator follows the machine settings, as for the other amounts in
            // this list.
            string totalRetencionesStr = !totalRetenciones.HasValue ? "0" : totalRetenciones.ToString();
            // Entry order is fixed; several names are always sent with an empty value,
            // TotalDescuentos falls back to "0" where AllowanceAmount falls back to empty, and the
            // three software-maker entries are constants independent of the DTO. The first
            // caller-defined pair comes last.
            List<CustomField> customFields = new ()
            {
                new () { Name = "PayAmount", Value = documentoInvoiceXML?.LegalMonetaryTotal?.PayableAmount?.Value.ToString() ?? string.Empty },
                new () { Name = "SubtoAmount", Value = documentoInvoiceXML?.LegalMonetaryTotal?.TaxInclusiveAmount?.Value.ToString() ?? string.Empty },
                new () { Name = "AllowanceAmount", Value = documentoInvoiceXML?.LegalMonetaryTotal?.AllowanceTotalAmount?.Value.ToString() ?? string.Empty },
                new () { Name = "ChargeAmount", Value = documentoInvoiceXML?.LegalMonetaryTotal?.ChargeTotalAmount?.Value.ToString() ?? string.Empty },
                new () { Name = "ReteFuenteAmount", Value = string.Empty },
                new () { Name = "ReteIvaAmount", Value = string.Empty },
                new () { Name = "TotalDescuentos", Value = documentoInvoiceXML?.LegalMonetaryTotal?.AllowanceTotalAmount?.Value.ToString() ?? "0" },
                new () { Name = "TotalRetenciones", Value = totalRetencionesStr },
                new () { Name = "TotalImpuestos", Value = string.Empty },
                new () { Name = "TotalReteFuente", Value = string.Empty },
                new () { Name = "TotalReteIva", Value = string.Empty },
                new () { Name = "TotalReteIca", Value = string.Empty },
                new () { Name = "TotalOtros1", Value = string.Empty },
                new () { Name = "TotalOtros2", Value = string.Empty },
                new () { Name = "TotalNeto", Value = documentoInvoiceXML?.LegalMonetaryTotal?.LineExtensionAmount?.Value.ToString() ?? string.Empty },
                new () { Name = "DescuentoEnFlete", Value = string.Empty },
                new () { Name = "Subtotal", Value = string.Empty },
                new () { Name = "Flete", Value = string.Empty },
                new () { Name = "MonedaFacturada", Value = documentoInvoiceXML?.DocumentCurrencyCode?.Value ?? string.Empty },
                new () { Name = "NitFabricanteSoftware", Value = "000000000" },
                new () { Name = "RazonSocialFabricanteSoftware", Value = "Proveedor Ejemplo SAS" },
                new () { Name = "NombreSoftware", Value = "000000000numrotefevp" },
                new () { Name = this.datosXML?.CustomFieldName1, Value = this.datosXML?.CustomFieldValue1 },
            };

            // The second caller pair is appended only when both its name and value are valid
            // strings, after all fixed entries.
            if (this.datosXML.CustomFieldName2.IsValidString() && this.datosXML.CustomFieldValue2.IsValidString())
            {
                customFields.Add(new () { Name = this.datosXML?.CustomFieldName2, Value = this.datosXML?.CustomFieldValue2 });
            }

            // Get existing UBLExtensions and add CustomField extension
            var existingExtensions = documentoInvoiceXML.UBLExtensions.ToList();
            // The new extension goes after the existing ones, so index 0 (DIAN data with the QR
            // code) and the empty entry at index 1 keep their positions; if UBLExtensions is null,
            // ToList on the line above throws and the caller's catch logs it.
            existingExtensions.Add(new UBLExtensionType
            {
                ExtensionContent = new AlbeNia.UBL2.DIAN.ExtensionContent
                {
                    CustomFieldExtension = new CustomFieldExtension
                    {
                        CustomField = customFields.ToArray()
                    }
                }
            });
            // Replaces the array, so a reference to the old UBLExtensions array does not see the
            // added entry.
            documentoInvoiceXML.UBLExtensions = existingExtensions.ToArray();
        }

        /// <summary>
        /// Credit notes take their type code straight from the DTO with no contingency override,
        /// then fill lines and the note and shared parts.
        /// </summary>
        private void CreditNoteCrearXML(ICreditNoteType documentoCreditNoteXML)
        {
            try
            {
                documentoCreditNoteXML.CreditNoteTypeCode = (CodeType)this.datosXML.TypeCode;
                // Lines are built when the ID list has any elements; the inner check still yields
                // an empty array when every ID is null.
                if (this.datosXML.InvoiceLineID?.Count > 0)
                {
                    documentoCreditNoteXML.CreditNoteLine = this.datosXML?.InvoiceLineID?.Any(x => x != null) == true
                        ? new CreditNoteLineType[this.datosXML.InvoiceLineID.Count]
                        : new CreditNoteLineType[0];
                    this.CreditNoteLineType(documentoCreditNoteXML.CreditNoteLine);
                }

                // Fills DeliveryTerms and DiscrepancyResponse, then the shared header, parties,
                // totals and UUID.
                this.NotaElectronicaLlenarDatosXML(documentoCreditNoteXML);
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }
        }

        /// <summary>
        /// Debit notes fill lines first, then prepaid payments, then the note and shared parts; the
        /// prepaid block mirrors the invoice one.
        /// </summary>
        private void DebitNoteCrearXML(IDebitNoteType documentoDebitNoteXML)
        {
            try
            {
                if (this.datosXML.InvoiceLineID?.Count > 0)
                {
                    documentoDebitNoteXML.DebitNoteLine = this.datosXML?.InvoiceLineID?.Any(x => x != null) == true
                        ? new DebitNoteLineType[this.datosXML.InvoiceLineID.Count]
                        : new DebitNoteLineType[0];
                    this.DebitNoteLineType(documentoDebitNoteXML.DebitNoteLine);
                }

                documentoDebitNoteXML.PrepaidPayment = this.datosXML.PrepaidPaymentID.EsListaValida(true) ? this.PrepaidPayment() : null;
                this.NotaElectronicaLlenarDatosXML(documentoDebitNoteXML);
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }
        }

        /// <summary>
        /// Shared step for credit and debit notes: a note carries one DeliveryTerms element and an
        /// optional list of discrepancy responses, then delegates to
        /// DocumentoElectronicoLlenarDatosXML.
        /// </summary>
        private void NotaElectronicaLlenarDatosXML(INota notaDocumentoXML)
        {
            try
            {
                // DeliveryTerms returns an array; for example two ID entries give two terms, but
                // only element 0 is kept on a note.
                DeliveryTermsType[] deliveryTerms = this.DeliveryTerms();
                notaDocumentoXML.DeliveryTerms = deliveryTerms.EsListaValida(false) ? deliveryTerms[0] : null;
                // Responses are built only when the description list passes EsListaValida(true);
                // the reference ID and response code lists may be shorter and then give null
                // values.
                notaDocumentoXML.DiscrepancyResponse = this.datosXML.DiscrepancyResponseDescription.EsListaValida(true) ? this.CrearDiscrepancyResponse() : null;

                this.DocumentoElectronicoLlenarDatosXML(notaDocumentoXML);
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }
        }

        /// <summary>
        /// Fills the parts common to every document in a fixed order: base header and extensions
        /// first, then dates, references, parties, payment data, totals and taxes, and last the
        /// UUID hash and QR text, which read values set earlier in this method. Moving the UUID
        /// lines above LegalMonetaryTotal would make GenerarCUFE read missing amounts and fail; any
        /// exception skips every remaining step and is only logged.
        /// </summary>
        private void DocumentoElectronicoLlenarDatosXML(IElectronicDocument electronicDocumentXML)
        {
            try
            {
                // Must come first: it creates UBLExtensions, whose element 0 later receives the QR
                // code.
                this.DocumentoBaseLlenarDatosXML(electronicDocumentXML);
                // DATA copies static settings; LLenarDATAConsumoAPI rethrows on failure, so a
                // failure there skips the rest of this method.
                electronicDocumentXML.DATA = this.LLenarDATAConsumoAPI();

                // Parse and reformat the issue date to ensure valid DateType
                if (DateTime.TryParse(this.datosXML?.IssueDate, out DateTime parsedIssueDate))
                {
                    // Any string DateTime.TryParse accepts under the current culture is written as
                    // yyyy-MM-dd; an unparsable date leaves IssueDate unset without an error. The
                    // CUFE string still uses the raw DTO IssueDate, not this value.
                    electronicDocumentXML.IssueDate = (DateType)parsedIssueDate.ToString("yyyy-MM-dd");
                }

                // Cast from the DTO string as is; GenerarCodigoQR later formats it as HH:mm:sszzz.
                electronicDocumentXML.IssueTime = (TimeType)this.datosXML.IssueTime;
                electronicDocumentXML.Note = this.CrearNote(this.datosXML.Note);
                electronicDocumentXML.AccountingCostCode = (CodeType)this.datosXML?.SAccountingCostCode;
                electronicDocumentXML.DocumentCurrencyCode = (CodeType)this.datosXML?.DocumentCurrencyCode;
                // Always an array with one slot; the slot is null when CrearPeriod gets neither a
                // start nor an end date.
                electronicDocumentXML.InvoicePeriod = new[] { this.CrearPeriod(this.datosXML.InvoicePeriodStartDate, this.datosXML.InvoicePeriodStartTime, this.datosXML.InvoicePeriodEndDate, this.datosXML.InvoicePeriodEndTime) };
                // The order reference exists whenever OrderReferenceID is non-null, even if empty.
                electronicDocumentXML.OrderReference = this.datosXML.OrderReferenceID == null ? null : new OrderReferenceType() { ID = (IdentifierType)this.datosXML.OrderReferenceID, IssueDate = (DateType)this.datosXML.OrderReferenceIssueDate };
                // Passes the runtime type so CrearBillingReference can tell an InvoiceType from
                // the note types.
                electronicDocumentXML.BillingReference = this.CrearBillingReference(electronicDocumentXML.GetType());
                electronicDocumentXML.DespatchDocumentReference = this.CrearDocumentReferenceLista(this.datosXML.DespatchDocumentReferenceID, this.datosXML.DespatchDocumentReferenceIssueDate);
                electronicDocumentXML.ReceiptDocumentReference = this.CrearDocumentReferenceLista(this.datosXML.ReceiptDocumentReferenceID, this.datosXML.ReceiptDocumentReferenceIssueDate);
                electronicDocumentXML.AdditionalDocumentReference = this.AdditionalDocumentReference();
                // AdditionalAccountID is always a one-element array, holding null when the DTO
                // value is not a valid string, because CrearIdentifierType returns null then.
                electronicDocumentXML.AccountingSupplierParty = new SupplierPartyType() { AdditionalAccountID = new IdentifierType[] { this.CrearIdentifierType(this.datosXML.SAdditionalAccountID, null, null, null, null) }, CustomerAssignedAccountID = this.CrearIdentifierType(this.datosXML.SCustomerAssignedAccountID, null, null, null, null), Party = this.AccountingSupplierParty() };
                // Customer block built the same way; AccountingCustomerParty decides
                // identification, tax scheme and legal entities.
                electronicDocumentXML.AccountingCustomerParty = new CustomerPartyType() { AdditionalAccountID = new IdentifierType[] { this.CrearIdentifierType(this.datosXML.CAdditionalAccountID, null, null, null, null) }, Party = this.AccountingCustomerParty() };
                // The tax representative exists only with a non-blank identification; scheme name
                // "31" without a scheme ID makes CrearIdentifierType compute the check digit.
                electronicDocumentXML.TaxRepresentativeParty = string.IsNullOrWhiteSpace(this.datosXML.TRPPartyIdentificationID) ? null : new AlbeNia.Ubl2.Cac.PartyType { PartyIdentification = new PartyIdentificationType[] { new () { ID = this.CrearIdentifierType(this.datosXML.TRPPartyIdentificationID, this.datosXML.TRPPartyIdentificationSchemeName, this.datosXML.TRPPartyIdentificationSchemeID, "195", "CO, DIAN (Dirección de Impuestos y Aduanas Nacionales)") } } };
                electronicDocumentXML.Delivery = this.Delivery();
                electronicDocumentXML.PaymentMeans = this.PaymentMeans();
                // A null list or a null first element gives no allowances; an empty non-null list
                // throws on [0] and ends this method through the catch.
                electronicDocumentXML.AllowanceCharge = this.datosXML.AllowanceChargeID?[0] == null ? null : this.CrearAlllowanceCharge(this.datosXML.AllowanceChargeID, this.datosXML.AllowanceChargeIndicator, this.datosXML.AllowanceChargeReasonCode, this.datosXML.AllowanceChargeReason, this.datosXML.AllowanceChargeMultiplierFactorNumeric, this.datosXML.AllowanceChargeAmountValue, this.datosXML.AllowanceChargeBaseAmountValue, this.datosXML.DocumentCurrencyCode);
                // A document in COP (any letter case) carries no exchange rate; any other
                // currency, including a null code, gets one from that currency to COP with both
                // base rates fixed at 1.00 and the DTO calculation rate and date.
                electronicDocumentXML.PaymentExchangeRate = this.datosXML.DocumentCurrencyCode?.ToLower() == "cop" ? null : this.PaymentExchangeRate(this.datosXML.DocumentCurrencyCode, "1.00", "COP", "1.00", this.datosXML.PERCalculationRate, this.datosXML.PERDate);

                // The alternative rate is built only when its source currency is set and either
                // equals the document currency exactly or is COP in any case; its target comes
                // from PAERTargetCurrencyCode.
                if (this.datosXML.PAERSourceCurrencyCode != null
                    && (this.datosXML.PAERSourceCurrencyCode == this.datosXML.DocumentCurrencyCode
                    || this.datosXML.PAERSourceCurrencyCode.Equals("cop", StringComparison.OrdinalIgnoreCase)))
                {
                    electronicDocumentXML.PaymentAlternativeExchangeRate = this.PaymentExchangeRate(this.datosXML.PAERSourceCurrencyCode, "1.00", this.datosXML.PAERTargetCurrencyCode, "1.00", this.datosXML.PAERCalculationRate, this.datosXML.PAERDate);
                }

                // Must precede the UUID step, which reads LineExtensionAmount and PayableAmount
                // from it.
                electronicDocumentXML.LegalMonetaryTotal = this.LegalMonetaryTotal();

                // Taxes are gated on the tax scheme ID list, not the amount list; CrearTaxTotal
                // itself returns null when the amount list is not valid.
                electronicDocumentXML.TaxTotal = this.datosXML.TTTSTaxSchemeID.EsListaValida(true) ? this.CrearTaxTotal(this.datosXML.TTTaxAmountValue, this.datosXML.TTTSTaxableAmountValue, this.datosXML.TTTSTaxAmountValue, this.datosXML.TTTSPercent, this.datosXML.TTTSTaxSchemeID, this.datosXML.TTTSTaxSchemeName, this.datosXML.TTTSBaseUnitMeasureValue, this.datosXML.TTTSBaseUnitMeasureID, this.datosXML.TTTSPerUnitAmountValue, this.datosXML.DocumentCurrencyCode, this.datosXML.TTRoundingAmountValue) : null;
                // An integer in LineCountNumeric wins; otherwise the number of InvoiceLineID
                // entries, or 0 when that list is null or empty. For example "" with three line
                // IDs gives 3, and "5" gives 5 whatever the list holds.
                int? lineCount = (string.IsNullOrEmpty(this.datosXML?.LineCountNumeric) || !int.TryParse(this.datosXML?.LineCountNumeric, out int lineCountResult)) ? (this.datosXML?.InvoiceLineID == null || this.datosXML?.InvoiceLineID.Count == 0 ? 0 : this.datosXML?.InvoiceLineID?.Count) : lineCountResult;
                electronicDocumentXML.LineCountNumeric = lineCount.HasValue ? (NumericType)(decimal)lineCount.Value : null;

                // Throws when LineExtensionAmount or PayableAmount is null, because .Value is read
                // on them; the catch then leaves UUID and QR unset.
                var cufe = this.GenerarCUFE(electronicDocumentXML.TaxTotal, electronicDocumentXML.LegalMonetaryTotal.LineExtensionAmount.Value, electronicDocumentXML.LegalMonetaryTotal.PayableAmount.Value);
                // For example Invoice with DTO code "03" gives "CUDE-SHA384".
                var schemeName = this.CufeAlgorithm(this.documentType, this.datosXML?.TypeCode);
                // The hash becomes the UUID with the environment value as scheme ID; the QR
                // statement that follows embeds this UUID, so it has to come after.
                electronicDocumentXML.UUID = this.CrearIdentifierType(cufe, schemeName, this.datosXML.SoftwareAmbiente, null, null);
                ((IUblBaseDocumentType)electronicDocumentXML).UBLExtensions[0].ExtensionContent.DianExtensions.QRCode = this.GenerarCodigoQR(electronicDocumentXML);
                // An empty string is stored when the UUID is null; the static value is read
                // outside this class.
                GuardarEventosProcesamiento.documentoCUFE = electronicDocumentXML?.UUID?.Value ?? string.Empty;
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }
        }

        /// <summary>
        /// Fills the root: namespace prefixes, UBL version, customization, a ProfileID chosen from
        /// the type code, the UBL extensions, the environment and the document number.
        /// </summary>
        private void DocumentoBaseLlenarDatosXML(IUblBaseDocumentType baseDocumentXML)
        {
            try
            {
                // Declares on the root the prefixes for the signature (ds, xades, xades141) and
                // extension (ext, sts) namespaces.
                baseDocumentXML.Xmlns.Add("xades", "http://uri.etsi.org/01903/v1.3.2#");
                baseDocumentXML.Xmlns.Add("xades141", "http://uri.etsi.org/01903/v1.4.1#");
                baseDocumentXML.Xmlns.Add("ds", "http://www.w3.org/2000/09/xmldsig#");
                baseDocumentXML.Xmlns.Add("ext", "urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2");
                baseDocumentXML.Xmlns.Add("sts", "dian:gov:co:facturaelectronica:Structures-2-1");
                baseDocumentXML.UBLVersionID = (IdentifierType)"UBL 2.1";
                baseDocumentXML.CustomizationID = (IdentifierType)this.datosXML.CustomizationID;
                // ProfileID follows the DTO type code, not the contingency-adjusted XML code; for
                // example "91" gives the credit-note text and an unlisted code such as "20" gives
                // plain "DIAN 2.1".
                if (this.datosXML?.TypeCode == "01" || this.datosXML?.TypeCode == "02" || this.datosXML?.TypeCode == "03" || this.datosXML?.TypeCode == "04")
                {
                    baseDocumentXML.ProfileID = (IdentifierType)"DIAN 2.1: Factura Electrónica de Venta";
                }
                else if (this.datosXML?.TypeCode == "91")
                {
                    baseDocumentXML.ProfileID = (IdentifierType)"DIAN 2.1: Nota Crédito de Factura Electrónica de Venta";
                }
                else if (this.datosXML?.TypeCode == "92")
                {
                    baseDocumentXML.ProfileID = (IdentifierType)"DIAN 2.1: Nota Débito de Factura Electrónica de Venta";
                }
                else if (this.datosXML?.TypeCode == "05")
                {
                    baseDocumentXML.ProfileID = (IdentifierType)"DIAN 2.1: documento soporte en adquisiciones efectuadas a no obligados a facturar.";
                }
                else if (this.datosXML?.TypeCode == "95")
                {
                    baseDocumentXML.ProfileID = (IdentifierType)"DIAN 2.1: Nota de ajuste al documento soporte en adquisiciones efectuadas a sujetos no obligados a expedir factura o documento equivalente";
                }
                else
                {
                    baseDocumentXML.ProfileID = (IdentifierType)"DIAN 2.1";
                }

                // CrearUBLExtension reads DocumentoID from the DTO for the security code, so it
                // does not depend on the ID set below.
                baseDocumentXML.UBLExtensions = this.CrearUBLExtension();
                baseDocumentXML.ProfileExecutionID = (IdentifierType)this.datosXML.SoftwareAmbiente;
                // A blank document number only records an error message; the build goes on and ID
                // is still set from the same value. With a null DTO the test yields null, not
                // false, so no message is set.
                if (this.datosXML?.DocumentoID.IsValidString() == false)
                {
                    GuardarEventosProcesamiento.MensajeErrorXML = "Documento no contiene un numero de documento valido.";
                }

                baseDocumentXML.ID = (IdentifierType)this.datosXML.DocumentoID;
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }
        }

        /// <summary>
        /// Fills a missing tax name from its scheme code: the table is used only when the ID is set
        /// and the name is blank, e.g. ("01", null) gives "IVA", ("01", "Mi IVA") keeps "Mi IVA",
        /// and an unlisted code such as "09" with no name gives null.
        /// </summary>
        private string GetTaxNameByCode(string taxSchemeID, string taxSchemeName)
        {
            if (!string.IsNullOrWhiteSpace(taxSchemeID) && string.IsNullOrWhiteSpace(taxSchemeName))
            {
                switch (taxSchemeID)
                {
                    case "01":
                        return "IVA";
                    case "02":
                        return "IC";
                    case "03":
                        return "ICA";
                    case "04":
                        return "INC";
                    case "05":
                        return "ReteIVA";
                    case "06":
                        return "ReteRenta";
                    case "07":
                        return "ReteICA";
                    case "08":
                        return "IC Porcentual";
                    case "20":
                        return "FtoHorticultura";
                    case "21":
                        return "Timbre";
                    case "22":
                        return "INC Bolsas";
                    case "23":
                        return "INCarbono";
                    case "24":
                        return "INCombustibles";
                    case "25":
                        return "Sobretasa Combustibles";
                    case "26":
                        return "Sordicom";
                    case "30":
                        return "IC Datos";
                    default:
                        return null; // Retorna null si no hay una coincidencia
                }
            }

            return taxSchemeName; // Devuelve taxSchemeName si taxSchemeName no es null o es null y taxSchemeID es null
        }

        /// <summary>
        /// Picks the UUID scheme name from document type and DTO type code; combinations outside
        /// the table, such as DebitNote with "91", fall back to "CUFE-SHA384". The result is also
        /// used as schemeName on invoice billing references.
        /// </summary>
        private string CufeAlgorithm(string documentType, string typeCode)
        {
            if (documentType == "Invoice" && (typeCode == "01" || typeCode == "02"))
            {
                return "CUFE-SHA384";
            }
            else if (documentType == "Invoice" && (typeCode == "03" || typeCode == "04"))
            {
                return "CUDE-SHA384";
            }
            else if (documentType == "CreditNote" && typeCode == "91")
            {
                return "CUDE-SHA384";
            }
            else if (documentType == "DebitNote" && typeCode == "92")
            {
                return "CUDE-SHA384";
            }
            else if (documentType == "Invoice" && typeCode == "05")
            {
                return "CUDS-SHA384";
            }
            else if (documentType == "CreditNote" && typeCode == "95")
            {
                return "CUDS-SHA384";
            }
            else
            {
                // Manejar casos donde typeCode no coincide con los definidos
                return "CUFE-SHA384";
            }
        }

        /// <summary>
        /// Copies configuration held in static fields of GuardarEventosProcesamiento into the DATA
        /// block, including certificate and software values; whatever those statics hold at build
        /// time is copied, and unset ones stay null. UBL21 is always "true".
        /// </summary>
        private DATA LLenarDATAConsumoAPI()
        {
            DATA data = new () { UBL21 = "true", Partnership = new DATAPartnership() };
            try
            {
                data.Partnership.ID = GuardarEventosProcesamiento.IdEmpresa;
                data.Partnership.SoftwareProviderID = GuardarEventosProcesamiento.SoftwareProviderID;
                data.Partnership.SetTestID = GuardarEventosProcesamiento.SetID;
                data.Partnership.TechKey = GuardarEventosProcesamiento.TechKey;
                data.Partnership.NombreConfiguracion = GuardarEventosProcesamiento.NombreConfiguracion;
                data.Partnership.RutaPDFConfigurada = GuardarEventosProcesamiento.RutaPDFConfigurada;
                data.Partnership.CertificadoFirma = GuardarEventosProcesamiento.CertificadoFirma;
                data.Partnership.CertificadoContrasena = GuardarEventosProcesamiento.CertificadoContrasena;
                data.Partnership.IdSoftware = GuardarEventosProcesamiento.IdSoftware;
                data.Partnership.PINSoftware = GuardarEventosProcesamiento.PinSoftware;
                data.Partnership.ClaimedRole = GuardarEventosProcesamiento.ClaimedRole;
                data.Partnership.CodigoPPP = GuardarEventosProcesamiento.CodigoPPP;
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
                // Rethrows after logging, unlike most helpers here, so the calling method skips
                // its remaining steps.
                throw ex;
            }

            return data;
        }

        /// <summary>
        /// For an InvoiceType, CustomizationID "SS-CUFE" or "SS-CUDE" selects invoice references
        /// and any other value selects credit and debit note references; credit and debit notes
        /// always reference invoices.
        /// </summary>
        private BillingReferenceType[] CrearBillingReference(Type tipoDocumento)
        {
            try
            {
                if (tipoDocumento == typeof(AlbeNia.Ubl2.InvoiceType))
                {
                    return this.datosXML.CustomizationID == "SS-CUFE" || this.datosXML.CustomizationID == "SS-CUDE"
                        ? this.CrearInvoiceBillingReference()
                        : this.CreateNoteBillingReference();
                }

                // Reached for CreditNoteType and DebitNoteType.
                return this.CrearInvoiceBillingReference();
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return null;
        }

        /// <summary>
        /// Builds credit note references followed by debit note references in one array sized as
        /// the sum of both ID lists; runs only when either list has a non-null first element, and
        /// the other list may be null.
        /// </summary>
        private BillingReferenceType[] CreateNoteBillingReference()
        {
            try
            {
                if ((this.datosXML.BillingReferenceCreditNoteID?.Count > 0 && this.datosXML.BillingReferenceCreditNoteID?[0] != null)
                    || (this.datosXML.BillingReferenceDebitNoteID?.Count > 0 && this.datosXML.BillingReferenceDebitNoteID?[0] != null))
                {
                    int creditNoteCount = this.datosXML.BillingReferenceCreditNoteID != null ? this.datosXML.BillingReferenceCreditNoteID.Count : 0;
                    int debitNoteCount = this.datosXML.BillingReferenceDebitNoteID != null ? this.datosXML.BillingReferenceDebitNoteID.Count : 0;
                    // For example two credit IDs and one debit ID give three slots: credit
                    // references in 0 and 1, then the debit reference in 2 through position.
                    BillingReferenceType[] billingReference = new BillingReferenceType[creditNoteCount + debitNoteCount];
                    int position = 0;

                    for (int i = 0; i < creditNoteCount; i++)
                    {
                        // The scheme name is fixed at "CUDE-SHA384"; UUID and date lists are read
                        // with ?[i], which handles a null list but throws when a non-null list is
                        // shorter than the IDs, and the catch then returns null for the whole
                        // array.
                        billingReference[i] = new () { CreditNoteDocumentReference = this.CrearDocumentReferenceSimple(this.datosXML.BillingReferenceCreditNoteID[i], this.datosXML.BillingReferenceCreditNoteUUID?[i], "CUDE-SHA384", this.datosXML.BillingReferenceCreditNoteIssueDate?[i]) };
                        position++;
                    }

                    for (int i = 0; i < debitNoteCount; i++)
                    {
                        billingReference[position++] = new () { DebitNoteDocumentReference = this.CrearDocumentReferenceSimple(this.datosXML.BillingReferenceDebitNoteID[i], this.datosXML.BillingReferenceDebitNoteUUID?[i], "CUDE-SHA384", this.datosXML.BillingReferenceDebitNoteIssueDate?[i]) };
                    }

                    return billingReference;
                }
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return null;
        }

        /// <summary>
        /// One invoice reference per BillingReferenceInvoiceID entry, with UUID and issue date from
        /// the same index.
        /// </summary>
        private BillingReferenceType[] CrearInvoiceBillingReference()
        {
            try
            {
                if (this.datosXML.BillingReferenceInvoiceID.EsListaValida(true))
                {
                    List<BillingReferenceType> billingReference = new ();
                    for (int i = 0; i < this.datosXML.BillingReferenceInvoiceID.Count; i++)
                    {
                        // A missing UUID becomes an empty string, which
                        // CrearDocumentReferenceSimple turns into no UUID element.
                        string uuid = this.datosXML.BillingReferenceInvoiceUUID?[i] ?? string.Empty;
                        // Derived from the document being built, e.g. a credit note with "91"
                        // gives "CUDE-SHA384".
                        string schemeName = this.CufeAlgorithm(this.documentType, this.datosXML?.TypeCode);
                        string issueDate = this.datosXML.BillingReferenceInvoiceIssueDate?[i];
                        billingReference.Add(new () { InvoiceDocumentReference = this.CrearDocumentReferenceSimple(this.datosXML.BillingReferenceInvoiceID[i], uuid, schemeName, issueDate) });
                    }

                    return billingReference.ToArray();
                }
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return null;
        }

        /// <summary>
        /// Always returns a reference with the ID set; UUID is added only for a non-blank value and
        /// IssueDate only when the date string parses.
        /// </summary>
        private DocumentReferenceType CrearDocumentReferenceSimple(string id, string uuid, string schemeName, string issueDate)
        {
            DocumentReferenceType documentReference = new ();
            try
            {
                documentReference.ID = (IdentifierType)id;
                documentReference.UUID = string.IsNullOrWhiteSpace(uuid) ? null : this.CrearIdentifierType(uuid, schemeName, null, null, null);
                // A null or unparsable date leaves IssueDate unset without logging.
                if (DateTime.TryParse(issueDate, out DateTime issueDateValue))
                {
                    documentReference.IssueDate = (DateType)issueDateValue;
                }
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, "_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return documentReference;
        }

        /// <summary>
        /// ID-and-date reference list used for despatch and receipt documents; dates are matched by
        /// index and may be missing for later IDs.
        /// </summary>
        private DocumentReferenceType[] CrearDocumentReferenceLista(List<string> referenceID, List<string> referenceIssueDate)
        {
            try
            {
                if (referenceID.EsListaValida(true))
                {
                    List<DocumentReferenceType> documentReferenceLista = new ();
                    for (int i = 0; i < referenceID?.Count; i++)
                    {
                        // No UUID or scheme is given, so these references carry only ID and, when
                        // parsable, IssueDate.
                        documentReferenceLista.Add(this.CrearDocumentReferenceSimple(referenceID[i], null, null, referenceIssueDate?.Count > i ? referenceIssueDate?[i] : null));
                    }

                    return documentReferenceLista.ToArray();
                }
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return null;
        }

        /// <summary>
        /// Returns null only when both dates are null; a single date still yields a period, and the
        /// times are cast as given.
        /// </summary>
        private PeriodType CrearPeriod(string inicioFecha, string inicioTiempo, string finFecha, string finTiempo)
        {
            return inicioFecha == null && finFecha == null
                ? null
                : new PeriodType { StartDate = (DateType)inicioFecha, StartTime = (TimeType)inicioTiempo, EndDate = (DateType)finFecha, EndTime = (TimeType)finTiempo };
        }

        /// <summary>
        /// One response per description entry; reference ID and response code come from the same
        /// index and are null when their list is null or shorter, and each description becomes a
        /// one-element note array, or null when empty.
        /// </summary>
        private ResponseType[] CrearDiscrepancyResponse()
        {
            try
            {
                if (this.datosXML.DiscrepancyResponseDescription != null)
                {
                    List<ResponseType> discrepancyResponses = new ();
                    for (int i = 0; i < this.datosXML.DiscrepancyResponseDescription?.Count; i++)
                    {
                        discrepancyResponses.Add(new ()
                        {
                            ReferenceID = (IdentifierType)(this.datosXML.DiscrepancyResponseReferenceID?.Count <= i ? null : this.datosXML.DiscrepancyResponseReferenceID?[i]),
                            ResponseCode = (CodeType)(this.datosXML.DiscrepancyResponseResponseCode?.Count <= i ? null : this.datosXML.DiscrepancyResponseResponseCode?[i]),
                            Description = this.CrearNote(this.datosXML.DiscrepancyResponseDescription[i]),
                        });
                    }

                    return discrepancyResponses.ToArray();
                }
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return null;
        }

        /// <summary>
        /// One reference per non-blank AdditionalDocumentReferenceID, with issue date and type code
        /// from the same index; blank IDs are skipped, so the output can be shorter than the input
        /// list.
        /// </summary>
        private DocumentReferenceType[] AdditionalDocumentReference()
        {
            try
            {
                if (this.datosXML.AdditionalDocumentReferenceID.EsListaValida(true))
                {
                    List<DocumentReferenceType> additionalDocumentReference = new ();
                    for (int i = 0; i < this.datosXML.AdditionalDocumentReferenceID.Count; i++)
                    {
                        // The date is used only when the list has a non-blank entry at i;
                        // otherwise null.
                        string issueDate = this.datosXML.AdditionalDocumentReferenceIssueDate != null && this.datosXML?.AdditionalDocumentReferenceIssueDate?.Count > i && !string.IsNullOrWhiteSpace(this.datosXML?.AdditionalDocumentReferenceIssueDate?[i]) ? this.datosXML.AdditionalDocumentReferenceIssueDate[i] : null;
                        var documentType = this.datosXML.AdditionalDocumentReferenceDocumentTypeCode?.Count <= i ? null : this.datosXML.AdditionalDocumentReferenceDocumentTypeCode?[i];
                        var id = this.datosXML.AdditionalDocumentReferenceID?.Count <= i ? null : this.datosXML.AdditionalDocumentReferenceID?[i];

                        if (!string.IsNullOrWhiteSpace(id))
                        {
                            additionalDocumentReference.Add(this.CrearDocumentReferenceType(id, string.Empty, null, issueDate, documentType));
                        }
                    }

                    return additionalDocumentReference.ToArray();
                }
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return null;
        }

        /// <summary>
        /// Returns null only when id is null; otherwise a reference is returned even when building
        /// it throws.
        /// </summary>
        private DocumentReferenceType CrearDocumentReferenceType(string id, string uuid, string schemeName, string issseDate, string documentTypeCode)
        {
            try
            {
                if (id != null)
                {
                    DocumentReferenceType documentReference = new ();
                    try
                    {
                        // If this initializer throws, documentReference stays the empty object
                        // created above; if only the IssueDate cast below throws, the reference
                        // keeps ID, UUID and type code.
                        documentReference = new ()
                        {
                            ID = (IdentifierType)id,
                            UUID = this.CrearIdentifierType(uuid, schemeName, null, null, null),
                            DocumentTypeCode = (CodeType)documentTypeCode,
                        };
                        documentReference.IssueDate = (DateType)issseDate;
                    }
                    catch (Exception ex)
                    {
                        this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, "_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
                    }

                    return documentReference;
                }
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return null;
        }

        /// <summary>
        /// Builds the supplier party: name, physical location, tax scheme with derived code and
        /// name, legal entity, registration address, shareholders and contact; the catch returns
        /// whatever was filled before the failure.
        /// </summary>
        private PartyType AccountingSupplierParty()
        {
            PartyType partyType = new ();
            try
            {
                partyType.PartyName = this.CrearPartyName(this.datosXML.SPartyName);
                // The physical location exists when SPLAddressID is non-null, even if blank.
                partyType.PhysicalLocation = this.datosXML.SPLAddressID == null ? null : new LocationType { Address = this.CrearAddress(this.datosXML.SPLAddressID, this.datosXML.SPLAddressCityName, this.datosXML.SPLAddressPostalZone, this.datosXML.SPLAddressCountrySubentity, this.datosXML.SPLAddressCountrySubentityCode, this.datosXML.SPLAAdressLineLine, this.datosXML.SPLACountryIdentificationCode, this.datosXML.SPLACountryName, this.datosXML.SPLACNameLanguageID) };
                // The raw tax scheme ID is turned into a code and a name, e.g. "01" gives ("01",
                // "IVA") and a blank value gives ("ZZ", "No aplica").
                string tributeCode = this.CalculateTribute(this.datosXML?.STSTSID);
                string taxName = this.CalculateTributeName(tributeCode);
                partyType.PartyTaxScheme = new PartyTaxSchemeType[] { new () { RegistrationName = (NameType)this.datosXML.STSRegistrationName, CompanyID = this.CrearIdentifierType(this.datosXML.STSCompanyID, this.datosXML.STSCompanyIDSchemeName, this.datosXML.STSCompanyIDShemeID, "195", "CO, DIAN (Dirección de Impuestos y Aduanas Nacionales)"), TaxScheme = this.CrearTaxScheme(tributeCode, taxName) } };
                // A tax level code is written only when the raw STSTSID is non-blank, filtered
                // through CalculateTaxLevelCode with consumidorFinal false.
                if (partyType?.PartyTaxScheme?.Length > 0 && !string.IsNullOrWhiteSpace(this.datosXML.STSTSID))
                {
                    string taxLevelCodeValue = this.CalculateTaxLevelCode(this.datosXML?.STSTaxLevelCode);
                    partyType.PartyTaxScheme[0].TaxLevelCode = this.CrearCodeType(taxLevelCodeValue, null, null, null, null);
                }

                partyType.PartyLegalEntity = new PartyLegalEntityType[] { new () { CorporateRegistrationScheme = new CorporateRegistrationSchemeType() { ID = new IdentifierType { Value = this.datosXML.SPLECorporateRegistrationSchemeID } } }, };
                // Built only when SRegistrationName is non-null; the company ID uses the DIAN
                // agency values and gets a computed check digit for scheme "31" without a scheme
                // ID.
                partyType.PartyLegalEntity = this.datosXML.SRegistrationName == null ? null : new PartyLegalEntityType[] { new () { RegistrationName = (NameType)this.datosXML.SRegistrationName, CompanyID = this.CrearIdentifierType(this.datosXML.SPLECompanyID, this.datosXML.SPLECompanyIDSchemeName, this.datosXML.SPLECompanyIDShemeID, "195", "CO, DIAN (Dirección de Impuestos y Aduanas Nacionales)"), CorporateRegistrationScheme = new CorporateRegistrationSchemeType() { ID = (IdentifierType)this.datosXML.SPLECorporateRegistrationSchemeID }, } };
                partyType.IndustryClassificationCode = (CodeType)this.datosXML.SIndustryClasificationCode;

                // Needs a non-blank STSPLID; the address goes into the first tax scheme entry
                // created above.
                if (!string.IsNullOrWhiteSpace(this.datosXML.STSPLID))
                {
                    List<string> streetLine = !string.IsNullOrWhiteSpace(this.datosXML.STSPLAdressLine) ? new List<string>() { this.datosXML.STSPLAdressLine } : null;
                    partyType.PartyTaxScheme[0].RegistrationAddress = this.CrearAddress(this.datosXML.STSPLID, this.datosXML.STSPLCityName, this.datosXML.STSPLPostalZone, this.datosXML.STSPLCountrySubentity, this.datosXML.STSPLCountrySubentityCode, streetLine, this.datosXML.STSPLCountryCode, this.datosXML.STSPLCountryName, this.datosXML.STSPLCountryNameLanguageID);
                }

                if (partyType.PartyLegalEntity != null)
                {
                    // Replaces the corporate registration scheme with one that also has a name, or
                    // null when SPLECorporateRegistrationSchemeID is null.
                    partyType.PartyLegalEntity[0].CorporateRegistrationScheme = this.datosXML.SPLECorporateRegistrationSchemeID == null ? null : new CorporateRegistrationSchemeType() { ID = (IdentifierType)this.datosXML.SPLECorporateRegistrationSchemeID, Name = (NameType)this.datosXML.SPLECorporateRegistrationSchemeName };
                }

                if (partyType.PartyLegalEntity != null)
                {
                    // Shareholders are added only when the first participation percent is
                    // non-blank; a null list counts as blank here, while an empty non-null list
                    // throws on [0] and ends this method through the catch.
                    partyType.PartyLegalEntity[0].ShareholderParty = string.IsNullOrWhiteSpace(this.datosXML.SPLESPPartecipationPercent?[0]) ? null : this.CrearShareholderParty(this.datosXML.SPLESPPartecipationPercent, this.datosXML.SPLESPRegistrationName, this.datosXML.SPLESPCompanyID, this.datosXML.SPLESPCompanyIDSchemeID, this.datosXML.SPLESPCompanyIDSchemeName, this.datosXML.SPLESPTaxLevelCode, this.datosXML.SPLESPTaxSchemeID);
                }

                // The note is wrapped in a one-element list only when present; CrearContact
                // returns null when every contact value is null.
                partyType.Contact = this.CrearContact(this.datosXML.SPLECRSName, this.datosXML.SPCTelephone, this.datosXML.SPCTelefax, this.datosXML.SPCElectronicMail, this.datosXML.SPCNote is not null ? new List<string>() { this.datosXML.SPCNote } : null);
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, "_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return partyType;
        }

        /// <summary>
        /// Filters tax responsibility codes: blank gives null, "ZZ" passes only with
        /// consumidorFinal, a single listed code or a semicolon-separated list of listed codes
        /// passes unchanged, and anything else becomes "R-99-PN". For example "O-13;O-15" stays,
        /// while "O-13;O-99", "O-13; O-15" (parts are not trimmed) and "ZZ" without the flag give
        /// "R-99-PN".
        /// </summary>
        private string CalculateTaxLevelCode(string value, bool consumidorFinal = false)
        {
            if (!value.IsValidString())
            {
                return null;
            }

            if (consumidorFinal && value == "ZZ")
            {
                return value;
            }

            string[] validValues = new string[] { "O-13", "O-15", "O-23", "O-47", "O-48", "O-49" };
            if (validValues.Any(x => x == value))
            {
                return value;
            }

            // Manejar caso de valores múltiples
            if (value.Contains(";"))
            {
                var values = value.Split(';');
                if (values.All(y => validValues.Any(x => x == y)))
                {
                    return value;
                }
            }

            return "R-99-PN";
        }

        /// <summary>
        /// Blank gives "ZZ"; a value containing "01", "04" or "ZA" anywhere is returned whole, so
        /// "04" stays "04" and "05" becomes "ZZ".
        /// </summary>
        private string CalculateTribute(string value)
        {
            if (string.IsNullOrWhiteSpace(value))
            {
                return "ZZ";
            }

            return value.Contains("01") || value.Contains("04") || value.Contains("ZA") ? value : "ZZ";
        }

        /// <summary>
        /// Names for the codes CalculateTribute can return; any other string, such as a longer
        /// value that merely contains "01", gives null.
        /// </summary>
        private string CalculateTributeName(string value)
        {
            switch (value)
            {
                case "01":
                    return "IVA";
                case "04":
                    return "INC";
                case "ZA":
                    return "IVA e INC";
                case "ZZ":
                    return "No aplica";
                default:
                    return null;
            }
        }

        /// <summary>
        /// Builds the customer party; each block is added only when its data is present, and tax
        /// scheme, registration address and tax level code fall back to other DTO fields.
        /// </summary>
        private PartyType AccountingCustomerParty()
        {
            PartyType partyType = new ();
            try
            {
                // Contains works on the string, so any account type containing the character 2
                // (e.g. "2" or "12") adds a PartyIdentification; each of its ID, scheme name and
                // scheme ID falls back to the tax scheme value when the party identification value
                // is null.
                if (this.datosXML?.CAdditionalAccountID?.Contains("2") == true)
                {
                    partyType.PartyIdentification = new PartyIdentificationType[] { new () { ID = new IdentifierType { Value = this.datosXML?.CPartyIdentificationID ?? this.datosXML?.CTSCompanyID, schemeName = this.datosXML?.CPartyIdentificationSchemeName ?? this.datosXML?.CTSCompanyIDSchemeName, schemeID = this.datosXML?.CPartyIdentificationSchemeID ?? this.datosXML?.CTSCompanyIDShemeID } } };
                }

                // Both null and empty names give no PartyName.
                partyType.PartyName = string.IsNullOrEmpty(this.datosXML?.CPartyName) ? null : this.CrearPartyName(this.datosXML.CPartyName);

                if (!string.IsNullOrWhiteSpace(this.datosXML.CPLAddressID))
                {
                    List<string> streetLine = !string.IsNullOrWhiteSpace(this.datosXML.CPLAdressLineLine) ? new List<string>() { this.datosXML.CPLAdressLineLine } : null;
                    partyType.PhysicalLocation = new LocationType { Address = this.CrearAddress(this.datosXML.CPLAddressID, this.datosXML.CPLAddressCityName, this.datosXML.CPLAddressPostalZone, this.datosXML.CPLAddressCountrySubentity, this.datosXML.CPLAddressCountrySubentityCode, streetLine, this.datosXML.CPLACountryIdentificationCode, this.datosXML.CPLACountryName, this.datosXML.CPLACNameLanguageID) };
                }

                // The tax scheme is built when a registration name or company ID is present, or
                // when a tax scheme ID is present on its own.
                if (!(string.IsNullOrWhiteSpace(this.datosXML.CTSRegistrationName) && string.IsNullOrWhiteSpace(this.datosXML.CTSCompanyID)) || !string.IsNullOrWhiteSpace(this.datosXML.CTSTSID))
                {
                    string tributeCode = this.CalculateTribute(this.datosXML?.CTSTSID);
                    string taxName = this.CalculateTributeName(tributeCode);
                    // A blank registration name falls back to the customer's party name.
                    string registrationName = string.IsNullOrWhiteSpace(this.datosXML?.CTSRegistrationName) ? this.datosXML?.CPartyName : this.datosXML?.CTSRegistrationName;

                    partyType.PartyTaxScheme = new PartyTaxSchemeType[] { new () { RegistrationName = (NameType)registrationName, CompanyID = this.CrearIdentifierType(this.datosXML?.CTSCompanyID, this.datosXML?.CTSCompanyIDSchemeName, this.datosXML?.CTSCompanyIDShemeID, "195", "CO, DIAN (Dirección de Impuestos y Aduanas Nacionales)"), TaxScheme = this.CrearTaxScheme(tributeCode, taxName) } };
                }

                if (partyType?.PartyTaxScheme?.Length > 0)
                {
                    // Every listed field must be non-blank; PostalZone and the language ID are
                    // optional.
                    if (!string.IsNullOrWhiteSpace(this.datosXML?.CTSPLID) &&
                        !string.IsNullOrWhiteSpace(this.datosXML?.CTSPLCityName) && !string.IsNullOrWhiteSpace(this.datosXML?.CTSPLCountrySubentity) &&
                        !string.IsNullOrWhiteSpace(this.datosXML?.CTSPLCountrySubentityCode) && !string.IsNullOrWhiteSpace(this.datosXML?.CTSPLAdressLine) &&
                        !string.IsNullOrWhiteSpace(this.datosXML?.CTSPLCountryCode) && !string.IsNullOrWhiteSpace(this.datosXML?.CTSPLCountryName))
                    {
                        List<string> streetLine = !string.IsNullOrWhiteSpace(this.datosXML.CTSPLAdressLine) ? new List<string>() { this.datosXML.CTSPLAdressLine } : null;
                        partyType.PartyTaxScheme[0].RegistrationAddress = this.CrearAddress(this.datosXML?.CTSPLID, this.datosXML?.CTSPLCityName, this.datosXML?.CTSPLPostalZone, this.datosXML?.CTSPLCountrySubentity, this.datosXML?.CTSPLCountrySubentityCode, streetLine, this.datosXML?.CTSPLCountryCode, this.datosXML?.CTSPLCountryName, this.datosXML?.CTSPLCountryNameLanguageID);
                    }

                    // consumidorFinal is true only when CPartyIdentificationID equals the literal
                    // 222222222222, which lets "ZZ" through CalculateTaxLevelCode.
                    string taxLevelCode = this.CalculateTaxLevelCode(this.datosXML?.CTSTaxLevelCode, this.datosXML?.CPartyIdentificationID == "222222222222");
                    // A blank code gives null from CalculateTaxLevelCode and "R-99-PN" is written
                    // instead, so a customer with a tax scheme always gets a tax level code.
                    partyType.PartyTaxScheme[0].TaxLevelCode = this.CrearCodeType(taxLevelCode ?? "R-99-PN", null, null, null, null);
                }

                // For type codes 02, 91 and 92 a missing registration address is taken from the
                // physical location, sharing the same AddressType object.
                if (this.datosXML?.TypeCode == "02" || this.datosXML?.TypeCode == "91" || this.datosXML?.TypeCode == "92")
                {
                    if (partyType?.PartyTaxScheme?[0]?.RegistrationAddress == null && partyType?.PhysicalLocation?.Address != null)
                    {
                        partyType.PartyTaxScheme[0].RegistrationAddress = partyType?.PhysicalLocation?.Address;
                    }
                }

                // One legal entity per registration name; the company ID and scheme ID lists are
                // indexed directly, so they need at least as many entries or the catch ends the
                // method.
                if (this.datosXML.CRegistrationName.EsListaValida(true))
                {
                    partyType.PartyLegalEntity = new PartyLegalEntityType[this.datosXML.CRegistrationName.Count];
                    for (int i = 0; i < this.datosXML.CRegistrationName.Count; i++)
                    {
                        // The scheme name at the same index is checked and may be replaced by the
                        // tax scheme or party identification scheme name.
                        string scheme = this.ValidateSchemeName(this.datosXML?.CPLECompanyIDSchemeName?.ElementAtOrDefault(i));
                        partyType.PartyLegalEntity[i] = new PartyLegalEntityType()
                        {
                            RegistrationName = (NameType)this.datosXML.CRegistrationName[i],
                            CompanyID = this.CrearIdentifierType(this.datosXML.CPLECompanyID[i], scheme, this.datosXML.CPLECompanyIDShemeID[i], "195", "CO, DIAN (Dirección de Impuestos y Aduanas Nacionales)"),
                            CorporateRegistrationScheme = !this.datosXML.CPLECorporateRegistrationSchemeName.EsListaValida(true) || i >= this.datosXML.CPLECorporateRegistrationSchemeName.Count ? null : new CorporateRegistrationSchemeType() { Name = (NameType)this.datosXML.CPLECorporateRegistrationSchemeName[i] },
                            ShareholderParty = new ShareholderPartyType[]
                            {
                                new ()
                                {
                                    // Each legal entity gets one shareholder whose percent is
                                    // parsed with invariant culture; "50.5" gives 50.5 and
                                    // unparsable text gives 100. A participation list shorter than
                                    // the name list throws here.
                                    PartecipationPercent = (PercentType)(decimal.TryParse(this.datosXML.CPLEPartecipationPercent[i], NumberStyles.Number, CultureInfo.InvariantCulture, out decimal partPercentageResult) ? partPercentageResult : Convert.ToDecimal(100.0, CultureInfo.InvariantCulture)),
                                },
                            },
                        };
                    }
                }

                partyType.Contact = this.CrearContact(this.datosXML.CPLECRSName, this.datosXML.CPCTelephone, this.datosXML.CPCTelefax, this.datosXML.CPCElectronicMail, this.datosXML.CPCNote is not null ? new List<string>() { this.datosXML.CPCNote } : null);
                // A person element is added whenever CPPersonFirstName is non-null, with only the
                // first name.
                partyType.Person = this.datosXML.CPPersonFirstName == null ? null : new PersonType[] { new () { FirstName = (NameType)this.datosXML.CPPersonFirstName } };
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, "_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return partyType;
        }

        /// <summary>
        /// Keeps a scheme name that is in the accepted list; a blank or unlisted value is replaced
        /// by CTSCompanyIDSchemeName, or CPartyIdentificationSchemeName when that is null. For
        /// example "13" stays, while "99" becomes the tax scheme value.
        /// </summary>
        private string ValidateSchemeName(string schemeName)
        {
            const string Cedula = "13";
            const string RucTarjeta = "50";

            // Para personas naturales
            if (string.IsNullOrWhiteSpace(schemeName) ||
                schemeName != "11" &&      // Tasa registro
                schemeName != "12" &&      // TI
                schemeName != Cedula &&    // CC
                schemeName != "21" &&      // CE
                schemeName != "22" &&      // NIT de otro pais
                schemeName != "31" &&      // NIT
                schemeName != "41" &&      // Pasaporte
                schemeName != "42" &&      // Documento de identificacion extranjero
                schemeName != "47" &&      // PEP
                schemeName != RucTarjeta && // RUC o Tarjeta profesional
                schemeName != "91"){
                // The fallback value is not checked against the list and can itself be null.
                return this.datosXML?.CTSCompanyIDSchemeName ?? this.datosXML?.CPartyIdentificationSchemeName;
            }
            
            return schemeName;
        }

        /// <summary>
        /// Builds the delivery party; PartyTaxScheme always gets one entry first, so the later
        /// writes to element 0 have a target.
        /// </summary>
        private PartyType CrearDeliveryParty()
        {
            PartyType partyType = new ();
            try
            {
                partyType.PartyTaxScheme = new PartyTaxSchemeType[] { new () { RegistrationName = (NameType)this.datosXML.DPTSRegistrationName, CompanyID = this.CrearIdentifierType(this.datosXML.DPTSCompanyID, this.datosXML.DPTSCompanyIDSchemeName, this.datosXML.DPTSCompanyIDSchemeID, "195", "CO, DIAN (Dirección de Impuestos y Aduanas Nacionales)") } };
                // Tax level code only when DPTSID is non-blank, filtered with consumidorFinal
                // false.
                if (partyType?.PartyTaxScheme?.Length > 0 && !string.IsNullOrWhiteSpace(this.datosXML.DPTSID))
                {
                    string taxLevelCodeValue = this.CalculateTaxLevelCode(this.datosXML?.DPTSTaxLevelCode);
                    partyType.PartyTaxScheme[0].TaxLevelCode = this.CrearCodeType(taxLevelCodeValue, null, null, null, null);
                }

                partyType.PartyName = this.datosXML.DeliveryPartyName == null ? null : this.CrearPartyName(this.datosXML.DeliveryPartyName);

                if (!string.IsNullOrWhiteSpace(this.datosXML.DeliveryPartyID))
                {
                    List<string> streetLine = !string.IsNullOrWhiteSpace(this.datosXML.DeliveryPartyAdressLine) ? new List<string>() { this.datosXML.DeliveryPartyAdressLine } : null;
                    // The physical location needs both a non-blank DeliveryPartyID and a non-null
                    // postal zone.
                    partyType.PhysicalLocation = this.datosXML.DeliveryPartyPostalZone == null ? null : new LocationType { Address = this.CrearAddress(this.datosXML.DeliveryPartyID, this.datosXML.DeliveryPartyCityName, this.datosXML.DeliveryPartyPostalZone, this.datosXML.DeliveryPartyCountrySubentity, this.datosXML.DeliveryPartyCountrySubentityCode, streetLine, this.datosXML.DeliveryPartyCountryCode, this.datosXML.DeliveryPartyCountryName, this.datosXML.DeliveryPartyCountryLanguageID) };
                }

                if (!string.IsNullOrWhiteSpace(this.datosXML.DPTSRegistrationAddressID) && partyType.PartyTaxScheme != null)
                {
                    List<string> streetLine = !string.IsNullOrWhiteSpace(this.datosXML.DPTSRegistrationAddressAdressLine) ? new List<string>() { this.datosXML.DPTSRegistrationAddressAdressLine } : null;
                    partyType.PartyTaxScheme[0].RegistrationAddress = this.datosXML.DPTSRegistrationAddressID == null ? null : this.CrearAddress(this.datosXML.DPTSRegistrationAddressID, this.datosXML.DPTSRegistrationAddressCityName, this.datosXML.DPTSRegistrationAddressPostalZone, this.datosXML.DPTSRegistrationAddressCountrySubentity, this.datosXML.DPTSRegistrationAddressCountrySubentityCode, streetLine, this.datosXML.DPTSRegistrationAddressCountryCode, this.datosXML.DPTSRegistrationAddressCountryName, this.datosXML.DPTSRegistrationAddressCountryLanguageID);
                }

                string tributeCode = this.CalculateTribute(this.datosXML?.DPTSID);
                string taxName = this.CalculateTributeName(tributeCode);
                // Set after the address steps; code and name are derived from DPTSID as for the
                // supplier.
                partyType.PartyTaxScheme[0].TaxScheme = this.CrearTaxScheme(tributeCode, taxName);
                partyType.PartyLegalEntity = new PartyLegalEntityType[]
                {
                    new ()
                    {
                        RegistrationName = (NameType)this.datosXML.DPPLERegistrationName,
                        CompanyID = this.CrearIdentifierType(this.datosXML.DPPLECompanyID, this.datosXML.DPPLECompanyIDSchemeName, this.datosXML.DPPLECompanyIDSchemeID, "195", "CO, DIAN (Dirección de Impuestos y Aduanas Nacionales)"),
                        CorporateRegistrationScheme = this.datosXML.DPLECorporateRegistrationSchemeName == null ? null : new CorporateRegistrationSchemeType() { Name = (NameType)this.datosXML.DPLECorporateRegistrationSchemeName },
                    },
                };
                // The note list is always created, even around a null note, so CrearContact always
                // builds a contact here, possibly with every field null.
                partyType.Contact = this.CrearContact(this.datosXML.DeliveryContactName, this.datosXML.DeliveryContactTelephone, this.datosXML.DeliveryContactTelefax, this.datosXML.DeliveryContactElectronicMail, new List<string>() { this.datosXML.DeliveryContactNote });
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, "_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return partyType;
        }

        /// <summary>
        /// Returns a one-element delivery array, or null when the test below finds no delivery
        /// data.
        /// </summary>
        private DeliveryType[] Delivery()
        {
            // && binds tighter than ||, so this returns null when all four first values are null,
            // or on its own when DPTSCompanyID is blank; delivery dates without a delivery party
            // company ID give no delivery.
            if (this.datosXML?.ActualDeliveryDate == null && this.datosXML?.ActualDeliveryTime == null && this.datosXML?.DeliveryPostalZone == null && this.datosXML?.DPTSRegistrationName == null || string.IsNullOrWhiteSpace(this.datosXML?.DPTSCompanyID))
            {
                return null;
            }

            DeliveryType deliveryType = new ();
            try
            {
                deliveryType.ActualDeliveryDate = (DateType)this.datosXML.ActualDeliveryDate;
                deliveryType.ActualDeliveryTime = (TimeType)this.datosXML.ActualDeliveryTime;

                if (!string.IsNullOrWhiteSpace(this.datosXML.DeliveryID))
                {
                    List<string> streetLine = !string.IsNullOrWhiteSpace(this.datosXML.DeliveryAdressLine) ? new List<string>() { this.datosXML.DeliveryAdressLine } : null;
                    deliveryType.DeliveryAddress = this.datosXML.DeliveryID == null ? null : this.CrearAddress(this.datosXML.DeliveryID, this.datosXML.DeliveryCityName, this.datosXML.DeliveryPostalZone, this.datosXML.DeliveryCountrySubentity, this.datosXML.DeliveryCountrySubentityCode, streetLine, this.datosXML.DeliveryCountryCode, this.datosXML.DeliveryCountryName, this.datosXML.DeliveryCountryNameLanguageID);
                }

                // The delivery party is built only when DPTSRegistrationName is non-null.
                deliveryType.DeliveryParty = this.datosXML.DPTSRegistrationName == null ? null : this.CrearDeliveryParty();
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, "_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return new DeliveryType[] { deliveryType };
        }

        /// <summary>
        /// Builds one DeliveryTerms per index up to the longest of the four lists; shorter lists
        /// give null at the missing indexes.
        /// </summary>
        private DeliveryTermsType[] DeliveryTerms()
        {
            if (!this.datosXML.DeliveryTermnsID.EsListaValida(true)
                && !this.datosXML.DeliveryTermsSpecialTerms.EsListaValida(true)
                && !this.datosXML.DeliveryTermsLossRiskResponsibilityCode.EsListaValida(true)
                && !this.datosXML.DeliveryTermsLossRisk.EsListaValida(true))
            {
                return null;
            }

            List<DeliveryTermsType> deliveryTerms = new ();
            try
            {
                // Count is read on all four lists, so a null list throws here; the catch leaves
                // the result list empty and an empty array is returned. For example lists of 2, 1,
                // 0 and 0 entries give two terms.
                var loopCounterMax = Math.Max(Math.Max(this.datosXML.DeliveryTermnsID.Count, this.datosXML.DeliveryTermsSpecialTerms.Count), Math.Max(this.datosXML.DeliveryTermsLossRiskResponsibilityCode.Count, this.datosXML.DeliveryTermsLossRisk.Count));

                for (int i = 0; i < loopCounterMax; i++)
                {
                    // Each value is taken only when the index is inside that list and the list
                    // passes EsListaValida(false).
                    string id = i < this.datosXML.DeliveryTermnsID?.Count && this.datosXML.DeliveryTermnsID?.EsListaValida(false) == true ? this.datosXML.DeliveryTermnsID[i] : null;
                    string specialTerms = i < this.datosXML.DeliveryTermsSpecialTerms?.Count && this.datosXML.DeliveryTermsSpecialTerms?.EsListaValida(false) == true ? this.datosXML.DeliveryTermsSpecialTerms[i] : null;
                    string lossRiskResponsibilityCode = i < this.datosXML.DeliveryTermsLossRiskResponsibilityCode?.Count && this.datosXML.DeliveryTermsLossRiskResponsibilityCode?.EsListaValida(false) == true ? this.datosXML.DeliveryTermsLossRiskResponsibilityCode[i] : null;
                    string lossRisk = i < this.datosXML.DeliveryTermsLossRisk?.Count && this.datosXML.DeliveryTermsLossRisk?.EsListaValida(false) == true ? this.datosXML.DeliveryTermsLossRisk[i] : null;

                    deliveryTerms.Add(
                        new ()
                        {
                            ID = (IdentifierType)id,
                            SpecialTerms = string.IsNullOrWhiteSpace(specialTerms) ? null : new TextType[] { (TextType)specialTerms },
                            LossRiskResponsibilityCode = (CodeType)lossRiskResponsibilityCode,
                            LossRisk = string.IsNullOrWhiteSpace(lossRisk) ? null : new TextType[] { (TextType)lossRisk },
                        });
                }
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, "_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return deliveryTerms.ToArray();
        }

        /// <summary>
        /// One payment means per PaymentMeansID entry; code, due date and payment ID come from the
        /// same index and are null when their list is null or shorter.
        /// </summary>
        private PaymentMeansType[] PaymentMeans()
        {
            try
            {
                if (this.datosXML.PaymentMeansID.EsListaValida(true))
                {
                    List<PaymentMeansType> paymentsMeans = new ();
                    for (int i = 0; i < this.datosXML.PaymentMeansID?.Count; i++)
                    {
                        var id = this.datosXML.PaymentMeansID?.Count <= i ? null : this.datosXML.PaymentMeansID?[i];
                        var code = this.datosXML.PaymentMeansCode?.Count <= i ? null : this.datosXML.PaymentMeansCode?[i];
                        var dueDate = this.datosXML.PaymentMeansDueDate?.Count <= i ? null : this.datosXML.PaymentMeansDueDate?[i];
                        var paymentId = this.datosXML.PaymentMeansPaymentID?.Count <= i ? null : this.datosXML.PaymentMeansPaymentID?[i];
                        // PaymentID is always a one-element array, holding null when the payment
                        // ID is not a valid string.
                        paymentsMeans.Add(new PaymentMeansType()
                        {
                            ID = (IdentifierType)id,
                            PaymentMeansCode = (CodeType)code,
                            PaymentDueDate = (DateType)dueDate,
                            PaymentID = new IdentifierType[] { this.CrearIdentifierType(paymentId, null, null, null, null) },
                        });
                    }

                    return paymentsMeans.ToArray();
                }
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return null;
        }

        /// <summary>
        /// One prepaid payment per ID; the other lists are read with ?[i], so a null list gives
        /// null values, but a shorter non-null list throws and the catch returns null.
        /// </summary>
        private PaymentType[] PrepaidPayment()
        {
            try
            {
                if (this.datosXML.PrepaidPaymentID?.Count > 0)
                {
                    PaymentType[] prepaidPayment = new PaymentType[this.datosXML.PrepaidPaymentID.Count];

                    for (int i = 0; i < prepaidPayment.Length; i++)
                    {
                        prepaidPayment[i] = new ()
                        {
                            ID = (IdentifierType)this.datosXML.PrepaidPaymentID?[i],
                            PaidAmount = this.CrearAmount(this.datosXML.DocumentCurrencyCode, this.datosXML.PrepaidPaymentPaidAmount?[i]),
                            ReceivedDate = (DateType)this.datosXML.PrepaidPaymentReceivedDate?[i],
                            PaidDate = (DateType)this.datosXML.PrepaidPaymentPaidDate?[i],
                            PaidTime = (TimeType)this.datosXML.PrepaidPaymentPaidTime?[i],
                            InstructionID = (IdentifierType)this.datosXML.PrepaidPaymentInstructionID?[i],
                        };
                    }

                    return prepaidPayment;
                }
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return null;
        }

        /// <summary>
        /// Parses the rates with invariant culture; Convert.ToDecimal of a null string gives 0, so
        /// a missing calculation rate becomes 0 rather than failing, while non-numeric text or an
        /// unparsable date throws and null is returned.
        /// </summary>
        private ExchangeRateType PaymentExchangeRate(string sourceCurrencyCode, string sourceCurrencyBaseRate, string targetCurrencyCode, string targetCurrencyBaseRate, string calculationRate, string date)
        {
            try
            {
                ExchangeRateType exchangeRateType = new ()
                {
                    SourceCurrencyCode = (CodeType)sourceCurrencyCode,
                    TargetCurrencyCode = (CodeType)targetCurrencyCode,
                    TargetCurrencyBaseRate = (RateType)Convert.ToDecimal(targetCurrencyBaseRate, CultureInfo.InvariantCulture),
                    CalculationRate = (RateType)Convert.ToDecimal(calculationRate, CultureInfo.InvariantCulture),
                };

                if (sourceCurrencyBaseRate != null)
                {
                    exchangeRateType.SourceCurrencyBaseRate = (RateType)Convert.ToDecimal(sourceCurrencyBaseRate, CultureInfo.InvariantCulture);
                }

                if (date != null)
                {
                    // Convert.ToDateTime uses the current culture, unlike the invariant decimal
                    // parsing above.
                    exchangeRateType.Date = (DateType)Convert.ToDateTime(date);
                }

                return exchangeRateType;
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return null;
        }

        /// <summary>
        /// Four amounts are always assigned (null when their DTO value is null); allowance, charge,
        /// prepaid and rounding totals are added only when present, and CrearAmount turns
        /// unparsable text into 0.
        /// </summary>
        private MonetaryTotalType LegalMonetaryTotal()
        {
            MonetaryTotalType legalMonetaryTotal = new ();
            try
            {
                legalMonetaryTotal.LineExtensionAmount = this.CrearAmount(this.datosXML.DocumentCurrencyCode, this.datosXML.LineExtensionAmountVale);
                legalMonetaryTotal.TaxExclusiveAmount = this.CrearAmount(this.datosXML.DocumentCurrencyCode, this.datosXML.TaxExclusiveAmountValue);
                legalMonetaryTotal.TaxInclusiveAmount = this.CrearAmount(this.datosXML.DocumentCurrencyCode, this.datosXML.TaxInclusiveAmountValue);
                legalMonetaryTotal.PayableAmount = this.CrearAmount(this.datosXML.DocumentCurrencyCode, this.datosXML.PayableAmountValue);
                legalMonetaryTotal.AllowanceTotalAmount = this.datosXML.AllowanceTotalAmountValue == null ? null : this.CrearAmount(this.datosXML.DocumentCurrencyCode, this.datosXML.AllowanceTotalAmountValue);
                legalMonetaryTotal.ChargeTotalAmount = this.datosXML.ChargeTotalAmountValue == null ? null : this.CrearAmount(this.datosXML.DocumentCurrencyCode, this.datosXML.ChargeTotalAmountValue);
                legalMonetaryTotal.PrepaidAmount = this.datosXML.PrePaidAmountValue == null ? null : this.CrearAmount(this.datosXML.DocumentCurrencyCode, this.datosXML.PrePaidAmountValue);
                legalMonetaryTotal.PayableRoundingAmount = this.datosXML.PayableRoundingAmount == null ? null : this.CrearAmount(this.datosXML.DocumentCurrencyCode, this.datosXML.PayableRoundingAmount);
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, "_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return legalMonetaryTotal;
        }

        /// <summary>
        /// Fills each preallocated line in place; each line has its own try, so a failing line is
        /// logged and left null while later lines are still built.
        /// </summary>
        private void InvoiceLine(IInvoiceLineType[] invoiceLine)
        {
            for (int i = 0; i < invoiceLine?.Length; i++)
            {
                try
                {
                    // Unit code falls back from the invoiced quantity unit to the base quantity
                    // unit, then to "ZZ"; ElementAtOrDefault yields null past the end of a list.
                    string quantityUnitCode = this.datosXML?.ILInvoicedQuantityUnitCode?.ElementAtOrDefault(i)
                        ?? this.datosXML?.ILBaseQuantityUnitCode?.ElementAtOrDefault(i)
                        ?? "ZZ";

                    PeriodType invoicePeriod = null;

                    // A per-line period is added only for DTO type code "05" and only for lines
                    // that have a start date entry.
                    if (this.datosXML?.TypeCode == "05" && i < this.datosXML.ILInvoicePeriodStartDate?.Count)
                    {
                        string startDate = null;
                        // An unparsable start date leaves startDate null, so the period has no
                        // start date.
                        if (DateTime.TryParse(this.datosXML?.ILInvoicePeriodStartDate.ElementAtOrDefault(i), out DateTime dateTime))
                        {
                            startDate = dateTime.ToString("yyyy-MM-dd");
                        }

                        string invoicePeriodDescriptionCode = this.datosXML?.ILInvoicePeriodDescriptionCode.ElementAtOrDefault(i);
                        string invoicePeriodDescription = this.datosXML?.ILInvoicePeriodDescription.ElementAtOrDefault(i);
                        // DescriptionCode is a one-element array holding null when the code is
                        // blank; Description is omitted when null.
                        invoicePeriod = new PeriodType()
                        {
                            StartDate = (DateType)startDate,
                            DescriptionCode = new[] { this.CrearCodeType(invoicePeriodDescriptionCode, null, null, null, null) },
                            Description = invoicePeriodDescription == null ? null : new[] { (TextType)invoicePeriodDescription },
                        };
                    }

                    // Created first so the withholding total and LineaDetalles write into this
                    // line object.
                    invoiceLine[i] = new InvoiceLineType()
                    {
                        InvoicedQuantity = this.CerateInvoiceQuantity(quantityUnitCode, this.datosXML?.ILInvoicedQuantityValue?.ElementAtOrDefault(i)),
                        InvoicePeriod = invoicePeriod == null ? null : new PeriodType[] { invoicePeriod },
                    };

                    // Each withholding field list holds one inner list per line, and the inner
                    // list at i becomes this line's withholding totals.
                    if (this.datosXML.ILWTTTaxAmountValue.EsListaValida(true))
                    {
                        invoiceLine[i].WithholdingTaxTotal = this.CrearTaxTotal(this.datosXML.ILWTTTaxAmountValue?.ElementAtOrDefault(i), this.datosXML.ILWTTTSTaxableAmountValue?.ElementAtOrDefault(i), this.datosXML.ILWTTTSTaxAmountValue?.ElementAtOrDefault(i), this.datosXML.ILWTTSPercent?.ElementAtOrDefault(i), this.datosXML.ILWTTTSTaxSchemeID?.ElementAtOrDefault(i), this.datosXML.ILWTTTSTaxSchemeName?.ElementAtOrDefault(i), null, null, null, this.datosXML.DocumentCurrencyCode);
                    }

                    this.LineaDetalles(invoiceLine[i], i);
                }
                catch (Exception ex)
                {
                    this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, "_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
                }
            }
        }

        /// <summary>
        /// One try covers the whole loop, so the first failing line stops all later credit note
        /// lines; the unit code and quantity lists are indexed directly.
        /// </summary>
        private void CreditNoteLineType(ICreditNoteLineType[] creditNoteLine)
        {
            try
            {
                for (int i = 0; i < creditNoteLine.Length; i++)
                {
                    creditNoteLine[i] = new CreditNoteLineType()
                    {
                        CreditedQuantity = this.CerateInvoiceQuantity(this.datosXML.ILInvoicedQuantityUnitCode[i], this.datosXML.ILInvoicedQuantityValue[i]),
                    };

                    this.LineaDetalles(creditNoteLine[i], i);
                }
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }
        }

        /// <summary>
        /// Same as the credit note version but with a try per line, so a failing line only leaves
        /// its own slot null.
        /// </summary>
        private void DebitNoteLineType(IDebitNoteLineType[] debitNoteLine)
        {
            for (int i = 0; i < debitNoteLine.Length; i++)
            {
                try
                {
                    debitNoteLine[i] = new DebitNoteLineType()
                    {
                        DebitedQuantity = this.CerateInvoiceQuantity(this.datosXML.ILInvoicedQuantityUnitCode[i], this.datosXML.ILInvoicedQuantityValue[i]),
                    };

                    this.LineaDetalles(debitNoteLine[i], i);
                }
                catch (Exception ex)
                {
                    this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
                }
            }
        }

        /// <summary>
        /// Fills the parts shared by invoice, credit and debit note lines, reading every line list
        /// at index i; the nested lists give one inner list per line that becomes that line's
        /// allowances or taxes.
        /// </summary>
        private void LineaDetalles(ILineaDetalles lineaDetalle, int i)
        {
            try
            {
                // InvoiceLineID and ILLineExtensionAmountValue are indexed directly, so they need
                // an entry for every line or the catch skips the rest of this line.
                lineaDetalle.ID = (IdentifierType)this.datosXML.InvoiceLineID[i];
                // schemeID is null when the scheme list is missing or shorter.
                lineaDetalle.ID.schemeID = this.datosXML?.InvoiceLineSchemeID?.ElementAtOrDefault(i);
                lineaDetalle.LineExtensionAmount = this.CrearAmount(this.datosXML.DocumentCurrencyCode, this.datosXML.ILLineExtensionAmountValue[i]);

                // Line allowances need an indicator entry for this line and a valid base amount
                // list; the reason code argument is always null for lines.
                if (i < this.datosXML.ILAllowanceChargeIndicator?.Count && this.datosXML.ILAllowanceChargeBaseAmountValue.EsListaValida(true))
                {
                    List<string> allowanceChargeId = this.datosXML?.ILAllowanceChargeID?.ElementAtOrDefault(i);
                    List<string> allowanceChargeIndicator = this.datosXML?.ILAllowanceChargeIndicator?.ElementAtOrDefault(i);
                    List<string> allowanceChargeReason = this.datosXML?.ILAllowanceChargeReason?.ElementAtOrDefault(i);
                    List<string> allowanceChargeMultiplierFactorNumeric = this.datosXML?.ILAllowanceChargeMultiplierFactorNumeric?.ElementAtOrDefault(i);
                    List<string> allowanceChargeAmountValue = this.datosXML?.ILAllowanceChargeAmountValue?.ElementAtOrDefault(i);
                    List<string> allowanceChargeBaseAmountValue = this.datosXML?.ILAllowanceChargeBaseAmountValue?.ElementAtOrDefault(i);

                    lineaDetalle.AllowanceCharge = this.CrearAlllowanceChargeInvoiceLine(allowanceChargeId, allowanceChargeIndicator, null, allowanceChargeReason, allowanceChargeMultiplierFactorNumeric, allowanceChargeAmountValue, allowanceChargeBaseAmountValue, this.datosXML?.DocumentCurrencyCode);
                }

                // Created before the pack size, brand, model and identification writes below,
                // which assume Item exists.
                lineaDetalle.Item = new ItemType();
                if (this.datosXML.ILPriceAmountValue.EsListaValida(true))
                {
                    string itemPriceAmount = this.datosXML?.ILPriceAmountValue?.ElementAtOrDefault(i);
                    // Price is added when the price list is valid; the base quantity unit falls
                    // back to "ZZ".
                    string itemBaseQunatityCode = this.datosXML?.ILBaseQuantityUnitCode?.ElementAtOrDefault(i) ?? "ZZ";
                    string itemBaseQunatityValue = this.datosXML?.ILBaseQuantityValue?.ElementAtOrDefault(i);
                    lineaDetalle.Price = new ()
                    {
                        PriceAmount = this.CrearAmount(this.datosXML?.DocumentCurrencyCode, itemPriceAmount),
                        BaseQuantity = this.CerateInvoiceQuantity(itemBaseQunatityCode, itemBaseQunatityValue),
                    };
                }

                // ILNote holds one entry per line, read by index once the list is valid.
                lineaDetalle.Note = !this.datosXML.ILNote.EsListaValida(true) ? null : this.CrearNote(this.datosXML.ILNote[i]);
                // Needs both valid lists, and CrearPricingReference returns null unless amount and
                // type code at i are both non-null.
                lineaDetalle.PricingReference = !(this.datosXML.ILAlternativeConditionPricePriceAmount.EsListaValida(true) && this.datosXML.ILAlternativeConditionPriceTypeCode.EsListaValida(true)) ? null : this.CrearPricingReference(this.datosXML.DocumentCurrencyCode, this.datosXML.ILAlternativeConditionPricePriceAmount?[i], this.datosXML.ILAlternativeConditionPriceTypeCode?[i]);

                // Each tax field list holds one inner list per line; the inner lists go to
                // CrearTaxTotal together with the rounding list, so a line can have several tax
                // totals and subtotals.
                if (this.datosXML.ILTaxAmountValue.EsListaValida(true))
                {
                    List<string> taxAmountSum = this.datosXML?.ILTaxAmountValue?.ElementAtOrDefault(i);
                    List<string> taxRoundingAmount = this.datosXML?.ILRoundingAmount?.ElementAtOrDefault(i);
                    List<string> taxableAmountSum = this.datosXML?.ILTSTaxableAmountValue?.ElementAtOrDefault(i);
                    List<string> taxSchemeTaxAmount = this.datosXML?.ILTSTaxAmountValue?.ElementAtOrDefault(i);
                    List<string> categoryPercent = this.datosXML?.ILSPercent?.ElementAtOrDefault(i);
                    List<string> taxShemeID = this.datosXML?.ILTSTaxSchemeID?.ElementAtOrDefault(i);
                    List<string> taxSchemeName = this.datosXML?.ILTSTaxSchemeName?.ElementAtOrDefault(i);
                    List<string> baseUnitMeasure = this.datosXML?.ILTSBaseUnitMeasure?.ElementAtOrDefault(i);
                    List<string> unitCode = this.datosXML?.ILTSunitCode?.ElementAtOrDefault(i);
                    List<string> perUnitAmount = this.datosXML?.ILTSPerUnitAmount?.ElementAtOrDefault(i);
                    lineaDetalle.TaxTotal = this.CrearTaxTotal(taxAmountSum, taxableAmountSum, taxSchemeTaxAmount, categoryPercent, taxShemeID, taxSchemeName, baseUnitMeasure, unitCode, perUnitAmount, this.datosXML.DocumentCurrencyCode, taxRoundingAmount);
                }

                if (this.datosXML.ILItemPackSizeNumeric.EsListaValida(true))
                {
                    // Parsed with invariant culture; unparsable text becomes 0.00.
                    lineaDetalle.Item.PackSizeNumeric = (NumericType)(decimal.TryParse(this.datosXML.ILItemPackSizeNumeric[i], NumberStyles.Number, CultureInfo.InvariantCulture, out decimal packResult) ? packResult : 0.00m);
                }

                // At most three brand or model names are kept per line (see CrearNameType).
                lineaDetalle.Item.BrandName = !this.datosXML.ILItemBrandName.EsListaValida(true) ? null : this.CrearNameType(this.datosXML.ILItemBrandName?[i]);
                lineaDetalle.Item.ModelName = !this.datosXML.ILItemModelName.EsListaValida(true) ? null : this.CrearNameType(this.datosXML.ILItemModelName[i]);

                if (this.datosXML.ILItemStandardItemIdentificationID.EsListaValida(true))
                {
                    string standardItemIDIdentifierType = this.datosXML?.ILItemStandardItemIdentificationID?.ElementAtOrDefault(i);
                    string standardItemIDSchemeName = this.datosXML?.ILItemStandardItemIdentificationSchemeName?.ElementAtOrDefault(i);
                    string standardItemIDSchemeID = this.datosXML?.ILItemStandardItemIdentificationSchemeID?.ElementAtOrDefault(i);
                    string standardItemIDSchemeAgencyID = this.datosXML?.ILItemStandardItemIdentificationSchemeAgencyID?.ElementAtOrDefault(i);
                    string standardItemIDSchemeAgencyName = this.datosXML?.ILItemStandardItemIdentificationSchemeAgencyName?.ElementAtOrDefault(i);
                    // Standard identification is omitted when the ID at i is blank.
                    lineaDetalle.Item.StandardItemIdentification = !string.IsNullOrWhiteSpace(standardItemIDIdentifierType) ? new () { ID = this.CrearIdentifierType(standardItemIDIdentifierType, standardItemIDSchemeName, standardItemIDSchemeID, standardItemIDSchemeAgencyID, standardItemIDSchemeAgencyName) } : null;
                }

                if (this.datosXML.ILItemSellersItemIdentificationID.EsListaValida(true) || this.datosXML.ILItemSellersItemIdentificationExtendedID.EsListaValida(true))
                {
                    string sellerItemIDIdentificationID = i < this.datosXML.ILItemSellersItemIdentificationID.Count ? this.datosXML.ILItemSellersItemIdentificationID?[i] : null;
                    string sellerItemIDIdentificationExtendedID = i < this.datosXML.ILItemSellersItemIdentificationExtendedID?.Count ? this.datosXML.ILItemSellersItemIdentificationExtendedID?[i] : null;
                    // Seller identification appears when either the ID or the extended ID at i is
                    // non-blank.
                    lineaDetalle.Item.SellersItemIdentification = !string.IsNullOrWhiteSpace(sellerItemIDIdentificationID) || !string.IsNullOrWhiteSpace(sellerItemIDIdentificationExtendedID) ? new () { ID = (IdentifierType)sellerItemIDIdentificationID, ExtendedID = (IdentifierType)sellerItemIDIdentificationExtendedID } : null;
                }

                // Additional properties are built when the name list has a valid entry for this
                // line; value, quantity and unit lists are read at the same line index.
                lineaDetalle.Item.AdditionalItemProperty = i < this.datosXML.ILIAIPName?.Count() && this.datosXML.ILIAIPName[i].EsListaValida(true) ? this.CrearItemProperty(this.datosXML.ILIAIPName?[i], this.datosXML.ILIAIPValue?[i], this.datosXML?.ILIAIPValueQuantity?[i], this.datosXML?.ILIAIPUnitCode?[i]) : null;
                // The provider party is built when the value list reaches this line and is valid.
                lineaDetalle.Item.InformationContentProviderParty = i < this.datosXML.ILItemICPPValue?.Count && this.datosXML.ILItemICPPValue.EsListaValida(true) ? this.CrearInformationContentProviderParty(this.datosXML.ILItemICPPSchemeID?[i], this.datosXML.ILItemICPPSchemeName?[i], this.datosXML.ILItemICPPValue?[i]) : null;
                if (this.datosXML.ILItemDescription?[i]?.EsListaValida(true) == true)
                {
                    lineaDetalle.Item.Description = this.CrearNote(this.datosXML.ILItemDescription[i]);
                }
                else
                {
                    // Without a valid description the line still gets one empty description
                    // element.
                    lineaDetalle.Item.Description = new[] { new TextType { Value = string.Empty } };
                }
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }
        }

        /// <summary>
        /// One property per name, with value, unit and quantity from the same index; a failure
        /// keeps the properties built so far.
        /// </summary>
        private ItemPropertyType[] CrearItemProperty(List<string> name, List<string> value, List<string> valueQuantity, List<string> unitCode)
        {
            List<ItemPropertyType> itemPropertyList = new ();

            try
            {
                for (int i = 0; i < name.Count; i++)
                {
                    itemPropertyList.Add(new ()
                    {
                        Name = (NameType)name[i],
                        Value = (TextType)value[i],
                        ValueQuantity = this.CerateInvoiceQuantity(unitCode?[i], valueQuantity?[i]),
                    });
                }
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return itemPropertyList.ToArray();
        }

        /// <summary>
        /// Converts up to the first three names, e.g. five names give three elements; an empty list
        /// gives null, and a failed cast keeps the slots filled so far with the rest null.
        /// </summary>
        private NameType[] CrearNameType(List<string> listaCamposNameType)
        {
            try
            {
                if (listaCamposNameType.Count > 0)
                {
                    int listaCampossCount = listaCamposNameType.Count >= 3 ? 3 : listaCamposNameType.Count;
                    NameType[] nameType = new NameType[listaCampossCount];
                    try
                    {
                        for (int i = 0; i < listaCampossCount; i++)
                        {
                            nameType[i] = (NameType)listaCamposNameType[i];
                        }
                    }
                    catch (Exception ex)
                    {
                        this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, "_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
                    }

                    return nameType;
                }
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return null;
        }

        /// <summary>
        /// Builds tax totals in three passes: one TaxTotal per taxAmount entry, one subtotal per
        /// subtotal amount entry, then groups subtotals by tax scheme ID in order of first
        /// appearance and gives group i to TaxTotal i. Totals whose group is missing or all null
        /// are set to null, and the result is null when none remains.
        /// </summary>
        private TaxTotalType[] CrearTaxTotal(List<string> taxAmount, List<string> taxableAmount, List<string> taxSubtotalTaxAmount, List<string> categoryPercent, List<string> taxShemeID, List<string> taxSchemeName, List<string> baseUnitMeasure, List<string> unitCode, List<string> perUnitAmount, string currencyID, List<string> roundingAmount = null)
        {
            if (!taxAmount.EsListaValida(true))
            {
                return null;
            }

            // Sized by taxAmount, so the number of totals follows that list even when the
            // subtotals group differently.
            TaxTotalType[] taxTotal = new TaxTotalType[taxAmount.Count];
            try
            {
                for (int i = 0; i < taxTotal.Length; i++)
                {
                    string rounding = roundingAmount?.ElementAtOrDefault(i);
                    // Missing rounding becomes "0.00"; the minus sign is stripped, e.g. "-0.40"
                    // becomes 0.40.
                    rounding = rounding ?? "0.00";

                    taxTotal[i] = new ()
                    {
                        TaxAmount = this.CrearAmount(currencyID, taxAmount?.ElementAtOrDefault(i)),
                        RoundingAmount = this.CrearAmount(currencyID, rounding.Replace("-", string.Empty).Trim()),
                    };
                }

                List<TaxSubtotalType> taxSubTotal = new ();
                for (int i = 0; i < taxSubtotalTaxAmount.Count; i++)
                {
                    string taxableAmountValue = taxableAmount?.ElementAtOrDefault(i);
                    string taxAmountValue = taxSubtotalTaxAmount?.ElementAtOrDefault(i);
                    string taxCategoryPercent = categoryPercent?.ElementAtOrDefault(i);
                    string taxCategorySchemeID = taxShemeID?.ElementAtOrDefault(i);
                    string taxCategorySchemeName = taxSchemeName?.ElementAtOrDefault(i);
                    string taxCategoryUnitCode = unitCode?.ElementAtOrDefault(i);
                    decimal taxCategoryBaseUnitMeasure = decimal.TryParse(baseUnitMeasure?.ElementAtOrDefault(i), NumberStyles.Number, CultureInfo.InvariantCulture, out decimal baseMeasure) ? baseMeasure : Convert.ToDecimal(0.00m, CultureInfo.InvariantCulture);
                    string taxCategoryPerUnitAmount = perUnitAmount?.ElementAtOrDefault(i);

                    // A subtotal is built only when both amounts are valid and not both "0.00";
                    // otherwise a null entry is added. The test compares text, so "0" or "0.000"
                    // counts as non-zero.
                    if (taxableAmountValue.IsValidString() && taxAmountValue.IsValidString() && (taxableAmountValue != "0.00" || taxAmountValue != "0.00"))
                    {
                        taxSubTotal.Add(this.CrearTaxSubtotalCompelto(taxableAmountValue, taxAmountValue, taxCategoryPercent, taxCategorySchemeID, taxCategorySchemeName, taxCategoryUnitCode, taxCategoryBaseUnitMeasure, taxCategoryPerUnitAmount, currencyID));
                    }
                    else
                    {
                        taxSubTotal.Add(null);
                    }
                }

                // Groups by the first element's scheme ID; null entries have a null ID and join a
                // group whose first element has none. For example IDs "01", "01", "04" give groups
                // [01, 01] and [04].
                List<List<TaxSubtotalType>> taxSubTotalPivote = new ();
                foreach (TaxSubtotalType tax in taxSubTotal)
                {
                    bool elementoAgregado = false;
                    for (int j = 0; j < taxSubTotalPivote.Count; j++)
                    {
                        if (taxSubTotalPivote[j][0]?.TaxCategory?.TaxScheme?.ID?.Value == tax?.TaxCategory?.TaxScheme?.ID?.Value)
                        {
                            taxSubTotalPivote[j].Add(tax);
                            elementoAgregado = true;
                            break;
                        }
                    }

                    if (!elementoAgregado)
                    {
                        taxSubTotalPivote.Add(new List<TaxSubtotalType>() { tax, });
                    }
                }

                for (int i = 0; i < taxTotal.Length; i++)
                {
                    // Pairing is by position: with taxAmount ["190.00", "80.00"] and the groups
                    // above, TaxTotal 0 holds both "01" subtotals and TaxTotal 1 the "04" one, so
                    // taxAmount has to follow the first-appearance order of the scheme IDs.
                    taxTotal[i].TaxSubtotal = i < taxSubTotalPivote?.Count() ? taxSubTotalPivote[i].ToArray() : null;
                    TaxSubtotalType[] validadorNullos = taxTotal?.ElementAtOrDefault(i)?.TaxSubtotal;
                    // A total with no group or with only null entries is set to null.
                    if (validadorNullos == null || validadorNullos.Count(tax => tax == null) == validadorNullos.Length)
                    {
                        taxTotal[i] = null;
                    }
                }
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, "_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            // Null slots stay in the returned array as soon as one total is non-null.
            return taxTotal.Any(tax => tax != null) ? taxTotal : null;
        }

        /// <summary>
        /// Adds base unit measure and per-unit amount to a plain subtotal; the measure is written
        /// only when the unit code is non-null, using the value the caller parsed (0 when
        /// unparsable).
        /// </summary>
        private TaxSubtotalType CrearTaxSubtotalCompelto(string taxableAmount, string taxAmount, string categoryPercent, string taxShemeID, string taxSchemeName, string unitCode, decimal baseUnitMeasure, string perUnitAmount, string currencyID)
        {
            try
            {
                TaxSubtotalType taxSubTotal = this.CrearTaxSubtotal(taxableAmount, taxAmount, categoryPercent, taxShemeID, taxSchemeName, currencyID);
                taxSubTotal.BaseUnitMeasure = unitCode == null ? null : new MeasureType
                {
                    unitCode = unitCode,
                    Value = baseUnitMeasure,
                };
                taxSubTotal.PerUnitAmount = perUnitAmount == null ? null : this.CrearAmount(currencyID, perUnitAmount);
                return taxSubTotal;
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return null;
        }

        /// <summary>
        /// Builds the extension array: element 0 holds DIAN data (country, software provider,
        /// security code, authorization provider, and for invoices InvoiceControl), element 1 an
        /// empty content, and a third slot, when allocated, is left null here.
        /// </summary>
        private UBLExtensionType[] CrearUBLExtension()
        {
            // Two slots when SSA01 is not a valid string, three otherwise.
            int size = this.datosXML?.SSA01.IsValidString() == false ? 2 : 3;
            UBLExtensionType[] uBLExtensionType = new UBLExtensionType[size];
            try
            {
                // Provider and authorization IDs pass scheme "31" with an explicit scheme ID, so
                // CrearIdentifierType computes no check digit for them; the security code hash
                // needs DocumentoID and SoftwareSoftwareID from the DTO.
                uBLExtensionType[0] = new ()
                {
                    ExtensionContent = new AlbeNia.UBL2.DIAN.ExtensionContent()
                    {
                        DianExtensions = new DianExtensions()
                        {
                            InvoiceSource = new CountryType()
                            {
                                IdentificationCode = this.CrearCodeType(
                                    value: "CO",
                                    listName: null,
                                    listAgencyID: "6",
                                    listAgencyName: "United Nations Economic Commission for Europe",
                                    listSchemeURI: "urn:oasis:names:specification:ubl:codelist:gc:CountryIdentificationCode-2.1"),
                            },
                            SoftwareProvider = new DianExtensionsSoftwareProvider()
                            {
                                ProviderID = this.CrearIdentifierType("000000000", "31", "4", "195", "CO, DIAN (Dirección de Impuestos y Aduanas Nacionales)"),
                                SoftwareID = this.CrearIdentifierType(this.datosXML.SoftwareSoftwareID, null, null, "195", "CO, DIAN (Dirección de Impuestos y Aduanas Nacionales)"),
                            },
                            SoftwareSecurityCode = this.CrearIdentifierType(this.GenerarCodigoSguridad(), null, null, "195", "CO, DIAN (Dirección de Impuestos y Aduanas Nacionales)"),
                            AuthorizationProvider = new DianExtensionsAuthorizationProvider()
                            {
                                AuthorizationProviderID = this.CrearIdentifierType("800197268", "31", "4", "195", "CO, DIAN (Dirección de Impuestos y Aduanas Nacionales)"),
                            },
                        },
                    },
                };
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            uBLExtensionType[1] = new () { ExtensionContent = new AlbeNia.UBL2.DIAN.ExtensionContent() }; // No borrar esta posicion del array
            // Runs outside the try: if element 0 was not built, this line throws and the exception
            // reaches the catch in DocumentoBaseLlenarDatosXML; InvoiceControl is set only for
            // invoices.
            uBLExtensionType[0].ExtensionContent.DianExtensions.InvoiceControl = this.documentType == "Invoice" ? this.CrearInvoiceControl() : null;

            return uBLExtensionType;
        }

        /// <summary>
        /// Convert.ToInt64 turns a null string into 0 and throws on non-numeric text, which leaves
        /// the later fields unset.
        /// </summary>
        private DianExtensionsInvoiceControl CrearInvoiceControl()
        {
            DianExtensionsInvoiceControl invoiceControl = new ();
            try
            {
                invoiceControl.InvoiceAuthorization = (NumericType)Convert.ToInt64(this.datosXML.InvoiceAuthorization);
                invoiceControl.AuthorizationPeriod = this.CrearPeriod(this.datosXML.StartDate, null, this.datosXML.EndDate, null);
                invoiceControl.AuthorizedInvoices = new ()
                {
                    Prefix = this.datosXML.Prefix,
                    From = Convert.ToInt64(this.datosXML.From),
                    To = Convert.ToInt64(this.datosXML.To),
                };
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return invoiceControl;
        }

        /// <summary>
        /// One shareholder per participation percent; registration name, company ID and scheme
        /// lists are indexed directly, so they need at least as many entries.
        /// </summary>
        private ShareholderPartyType[] CrearShareholderParty(List<string> partecipationPercent, List<string> registrationName, List<string> companyID, List<string> companyIDSchemeID, List<string> companyIDSchemeName, List<string> taxLevelCode, List<string> taxSchemeID)
        {
            ShareholderPartyType[] shareholderParties = new ShareholderPartyType[partecipationPercent.Count];
            try
            {
                for (int i = 0; i < shareholderParties.Length; i++)
                {
                    string partyTaxSchemeValue = this.CalculateTribute(taxSchemeID?.ElementAtOrDefault(i));
                    string taxLevelCodeValue = this.CalculateTributeName(partyTaxSchemeValue);
                    // The percent uses Convert.ToDecimal with invariant culture, so non-numeric
                    // text throws and the remaining shareholders stay null.
                    shareholderParties[i] = new () { PartecipationPercent = (PercentType)Convert.ToDecimal(partecipationPercent[i], CultureInfo.InvariantCulture), Party = new () { PartyTaxScheme = new PartyTaxSchemeType[] { new () { RegistrationName = (NameType)registrationName[i], CompanyID = this.CrearIdentifierType(companyID[i], companyIDSchemeName[i], companyIDSchemeID[i], "195", "CO, DIAN (Dirección de Impuestos y Aduanas Nacionales)"), TaxScheme = this.CrearTaxScheme(partyTaxSchemeValue, taxLevelCodeValue) } } } };
                    // A tax level code is added only when the raw scheme ID at i is non-blank.
                    if (shareholderParties?[i]?.Party?.PartyTaxScheme != null && shareholderParties?.Length > 0 && !string.IsNullOrWhiteSpace(taxSchemeID?.ElementAt(i)))
                    {
                        string taxLevelCodeValueAux = this.CalculateTaxLevelCode(taxLevelCode?.ElementAtOrDefault(i));
                        shareholderParties[i].Party.PartyTaxScheme[0].TaxLevelCode = this.CrearCodeType(taxLevelCodeValueAux, null, null, null, null);
                    }
                }
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return shareholderParties;
        }

        /// <summary>
        /// Wraps the identifier in PowerOfAttorney and AgentParty, the only content of the returned
        /// party; the agency ID is fixed at "195".
        /// </summary>
        private PartyType CrearInformationContentProviderParty(string schemeID, string schemeName, string value)
        {
            try
            {
                PartyType informationContentProviderParty = new ()
                {
                    PowerOfAttorney = new PowerOfAttorneyType[]
                    {
                        new ()
                        {
                            AgentParty = new PartyType()
                            {
                                PartyIdentification = new PartyIdentificationType[]
                                {
                                    new ()
                                    {
                                        ID = new IdentifierType
                                        {
                                            schemeID = schemeID,
                                            schemeName = schemeName,
                                            schemeAgencyID = "195",
                                            Value = value,
                                        },
                                    },
                                },
                            },
                        },
                    },
                };
                return informationContentProviderParty;
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return null;
        }

        /// <summary>
        /// A null value gives null; non-numeric text throws, and the catch returns the empty
        /// QuantityType created first rather than null. For example ("KGM", "2.5") gives 2.5 with
        /// unit KGM.
        /// </summary>
        private QuantityType CerateInvoiceQuantity(string unitCode, string value)
        {
            QuantityType quantityType = new ();
            try
            {
                quantityType = value != null ? new QuantityType { unitCode = unitCode, Value = Convert.ToDecimal(value, CultureInfo.InvariantCulture), } : null;
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return quantityType;
        }

        /// <summary>
        /// Plain subtotal with both amounts and the category; CrearTaxCategoty returns null when
        /// percent, ID and name are all null.
        /// </summary>
        private TaxSubtotalType CrearTaxSubtotal(string taxableAmountValue, string taxAmountValue, string taxCategoryPercent, string taxCategorySchemeID, string taxCategorySchemeName, string currencyID)
        {
            try
            {
                TaxSubtotalType taxSubtotal = new ()
                {
                    TaxableAmount = this.CrearAmount(currencyID, taxableAmountValue),
                    TaxAmount = this.CrearAmount(currencyID, taxAmountValue),
                    TaxCategory = this.CrearTaxCategoty(taxCategoryPercent, taxCategorySchemeID, taxCategorySchemeName),
                };
                return taxSubtotal;
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return null;
        }

        private TaxCategoryType CrearTaxCategoty(string percent, string id, string name)
        {
            try
            {
                if (percent == null && id == null && name == null)
                {
                    return null;
                }

                // A blank name is filled from the scheme code table; an unlisted code leaves it
                // null.
                name = this.GetTaxNameByCode(id, name);

                TaxCategoryType taxCategory = new () { TaxScheme = this.CrearTaxScheme(id, name) };
                // Parsed with invariant culture; non-numeric text throws and the whole category
                // becomes null.
                if (percent != null)
                {
                    taxCategory.Percent = (PercentType)Convert.ToDecimal(percent, CultureInfo.InvariantCulture);
                }

                return taxCategory;
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return null;
        }

        /// <summary>
        /// Returns null only when both ID and name are blank; otherwise both are cast as given.
        /// </summary>
        private TaxSchemeType CrearTaxScheme(string id, string name)
        {
            if (string.IsNullOrWhiteSpace(id) && string.IsNullOrWhiteSpace(name))
            {
                return null;
            }

            TaxSchemeType taxScheme = new ();
            try
            {
                taxScheme = new ()
                {
                    ID = (IdentifierType)id,
                    Name = (NameType)name,
                };
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return taxScheme;
        }

        /// <summary>
        /// Builds document-level allowances and charges index by index; a null ID adds a null
        /// entry, keeping allowanceCharges[i] aligned with input index i, which the reason writes
        /// below rely on.
        /// </summary>
        private AllowanceChargeType[] CrearAlllowanceCharge(List<string> allowanceChargeID, List<string> allowanceChargeIndicator, List<string> allowanceChargeReasonCode, List<string> allowanceChargeReason, List<string> allowanceChargeMultiplierFactorNumeric, List<string> allowanceChargeAmountValue, List<string> allowanceChargeBaseAmountValue, string currencyID)
        {
            try
            {
                if (allowanceChargeID.EsListaValida(true))
                {
                    List<AllowanceChargeType> allowanceCharges = new ();
                    for (int i = 0; i < allowanceChargeID.Count; i++)
                    {
                        if (allowanceChargeID[i] != null)
                        {
                            // ChargeIndicator is true only for text bool.TryParse reads as true
                            // (any case), otherwise false; a null multiplier gives 0 through
                            // Convert.ToDecimal, while other non-numeric text throws.
                            allowanceCharges.Add(new ()
                            {
                                ID = (IdentifierType)allowanceChargeID?[i],
                                ChargeIndicator = (IndicatorType)(bool.TryParse(allowanceChargeIndicator?[i], out bool val) && val),
                                MultiplierFactorNumeric = (NumericType)Convert.ToDecimal(allowanceChargeMultiplierFactorNumeric?[i], CultureInfo.InvariantCulture),
                                Amount = this.CrearAmount(currencyID, allowanceChargeAmountValue?[i]),
                                BaseAmount = this.CrearAmount(currencyID, allowanceChargeBaseAmountValue?[i]),
                            });

                            // Reasons and reason codes are optional per index; a shorter or null
                            // list gives null.
                            allowanceCharges[i].AllowanceChargeReason = i < allowanceChargeReason?.Count && allowanceChargeReason != null && allowanceChargeReason[i] != null ? new[]
                            {
                                new TextType { Value = allowanceChargeReason?[i] },
                            } : null;
                            allowanceCharges[i].AllowanceChargeReasonCode = (CodeType)(i < allowanceChargeReasonCode?.Count && allowanceChargeReasonCode != null && allowanceChargeReasonCode[i] != null ? allowanceChargeReasonCode[i] : null);
                        }
                        else
                        {
                            allowanceCharges.Add(null);
                        }
                    }

                    return allowanceCharges.ToArray();
                }
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return null;
        }

        /// <summary>
        /// Line version of CrearAlllowanceCharge: it also requires a valid base amount list and
        /// adds a null entry when the base amount at i is null or exactly "0.00".
        /// </summary>
        private AllowanceChargeType[] CrearAlllowanceChargeInvoiceLine(List<string> allowanceChargeID, List<string> allowanceChargeIndicator, List<string> allowanceChargeReasonCode, List<string> allowanceChargeReason, List<string> allowanceChargeMultiplierFactorNumeric, List<string> allowanceChargeAmountValue, List<string> allowanceChargeBaseAmountValue, string currencyID)
        {
            try
            {
                if (allowanceChargeID.EsListaValida(true) && allowanceChargeBaseAmountValue.EsListaValida(true))
                {
                    List<AllowanceChargeType> allowanceCharges = new ();
                    for (int i = 0; i < allowanceChargeID.Count; i++)
                    {
                        // The null entry keeps list positions equal to i for the reason writes
                        // below.
                        if (allowanceChargeID[i] != null && allowanceChargeBaseAmountValue != null && allowanceChargeBaseAmountValue[i] != null && allowanceChargeBaseAmountValue?[i] != "0.00")
                        {
                            allowanceCharges.Add(new ()
                            {
                                ID = (IdentifierType)allowanceChargeID?[i],
                                ChargeIndicator = (IndicatorType)(bool.TryParse(allowanceChargeIndicator?[i], out bool val) && val),
                                MultiplierFactorNumeric = (NumericType)Convert.ToDecimal(allowanceChargeMultiplierFactorNumeric?[i], CultureInfo.InvariantCulture),
                                Amount = this.CrearAmount(currencyID, allowanceChargeAmountValue?[i]),
                                BaseAmount = this.CrearAmount(currencyID, allowanceChargeBaseAmountValue?[i]),
                            });

                            allowanceCharges[i].AllowanceChargeReason = i < allowanceChargeReason?.Count && allowanceChargeReason != null && allowanceChargeReason[i] != null ? new[]
                            {
                                new TextType { Value = allowanceChargeReason?[i] },
                            } : null;
                            allowanceCharges[i].AllowanceChargeReasonCode = (CodeType)(i < allowanceChargeReasonCode?.Count && allowanceChargeReasonCode != null && allowanceChargeReasonCode[i] != null ? allowanceChargeReasonCode[i] : null);
                        }
                        else
                        {
                            allowanceCharges.Add(null);
                        }
                    }

                    return allowanceCharges.ToArray();
                }
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return null;
        }

        /// <summary>
        /// Null gives null; text is parsed with invariant culture and NumberStyles.Number, so
        /// "1,234.50" gives 1234.50 and unparsable text gives 0 instead of an error.
        /// </summary>
        private AmountType CrearAmount(string currencyID, string priceAmount)
        {
            if (priceAmount == null)
            {
                return null;
            }

            try
            {
                decimal value = decimal.TryParse(priceAmount, NumberStyles.Number, CultureInfo.InvariantCulture, out decimal decimalPriceAmount) ? decimalPriceAmount : Convert.ToDecimal(0.0, CultureInfo.InvariantCulture);
                AmountType amountType = new ()
                {
                    currencyID = currencyID,
                    Value = value,
                };

                return amountType;
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return null;
        }

        /// <summary>
        /// Returns null only when every field, including the note list, is null; a non-null note
        /// list alone makes a contact.
        /// </summary>
        private ContactType CrearContact(string name, string telefono, string telefax, string emailElectronico, List<string> note)
        {
            ContactType contactType = new ();
            try
            {
                contactType = name != null || telefono != null || telefax != null || emailElectronico != null || note != null
                ? new ContactType
                {
                    Name = (NameType)name,
                    Telephone = (TextType)telefono,
                    Telefax = (TextType)telefax,
                    ElectronicMail = (TextType)emailElectronico,
                    Note = this.CrearNote(note),
                }
                : null;
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return contactType;
        }

        /// <summary>
        /// Returns null for a value that is not a valid string; scheme name "31" without a scheme
        /// ID gets its check digit from CalcularDigitoVerificacion. Unlike most helpers, failures
        /// are rethrown after logging.
        /// </summary>
        private IdentifierType CrearIdentifierType(string value, string schemeName, string schemeID, string schemeAgencyID, string schemeAgencyName)
        {
            if (!value.IsValidString())
            {
                return null;
            }

            try
            {
                if (schemeName.IsValidString() && schemeName == "31" && !schemeID.IsValidString())
                {
                    schemeID = FuncionesDianComplementarias.CalcularDigitoVerificacion(value);
                }

                return new IdentifierType()
                {
                    schemeID = schemeID,
                    schemeName = schemeName,
                    schemeAgencyID = schemeAgencyID,
                    schemeAgencyName = schemeAgencyName,
                    Value = value,
                };
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
                throw;
            }
        }

        /// <summary>
        /// Blank value gives null; list attributes are copied as given.
        /// </summary>
        private CodeType CrearCodeType(string value, string listName, string listAgencyID, string listAgencyName, string listSchemeURI)
        {
            return string.IsNullOrWhiteSpace(value)
                ? null
                : new CodeType()
                {
                    listAgencyID = listAgencyID,
                    listAgencyName = listAgencyName,
                    listSchemeURI = listSchemeURI,
                    listName = listName,
                    Value = value,
                };
        }

        /// <summary>
        /// Builds an address, replacing city and department names with catalogue names when the
        /// lookups return a valid string; type codes 05 and 95 use the Ds lookups, all others the
        /// general ones.
        /// </summary>
        private AddressType CrearAddress(string id, string cityName, string postalZone, string countrySubentity, string countrySubentityCode, List<string> adressLine, string identificationCode, string countryName, string languageID)
        {
            AddressType addressType = new ();
            try
            {
                // Para el Caso de Bogota que hay inconsistensias en los catalogos del documento
                if (id == "11001")
                {
                    // For ID "11001" the department code and name are set before the lookups, so
                    // the department lookup below runs with "11".
                    countrySubentityCode = "11";
                    countrySubentity = "Bogotá, D.C.";
                }

                if (id.IsValidString())
                {
                    string municipio = this.datosXML?.TypeCode == "95" || this.datosXML?.TypeCode == "05"
                        ? ListaValores.GetMunicipioDs(id)
                        : ListaValores.GetMunicipio(id);

                    if (municipio.IsValidString())
                    {
                        cityName = municipio;
                    }
                }

                if (countrySubentityCode.IsValidString())
                {
                    string departamento = this.datosXML?.TypeCode == "95" || this.datosXML?.TypeCode == "05"
                        ? ListaValores.GetDepartamentoDs(countrySubentityCode)
                        : ListaValores.GetDepartamento(countrySubentityCode);

                    if (departamento.IsValidString())
                    {
                        countrySubentity = departamento;
                    }
                }

                addressType.ID = (IdentifierType)id;
                addressType.CityName = (NameType)cityName;
                addressType.PostalZone = (TextType)postalZone;
                addressType.CountrySubentityCode = (CodeType)countrySubentityCode;
                addressType.CountrySubentity = (TextType)countrySubentity;
                addressType.Country = new CountryType
                {
                    IdentificationCode = (CodeType)identificationCode,
                };

                // Set first without language; replaced below when a language or a non-blank name
                // exists.
                addressType.Country.Name = (NameType)countryName;

                // The language ID is lowercased, e.g. "ES" becomes "es"; without one, a non-blank
                // country name gets "es".
                if (languageID.IsValidString())
                {
                    addressType.Country.Name = new NameType { Value = countryName, languageID = languageID.ToLower() };
                }
                else if (!string.IsNullOrWhiteSpace(countryName))
                {
                    addressType.Country.Name = new NameType { Value = countryName, languageID = "es" };
                }

                // One AddressLine per entry.
                if (adressLine.EsListaValida(true))
                {
                    addressType.AddressLine = new AddressLineType[adressLine.Count];
                    for (int i = 0; i < adressLine.Count; i++)
                    {
                        addressType.AddressLine[i] = new ()
                        {
                            Line = (TextType)adressLine[i],
                        };
                    }
                }
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return addressType;
        }

        /// <summary>
        /// Null gives null; an empty string still produces a name.
        /// </summary>
        private PartyNameType[] CrearPartyName(string partyName)
        {
            try
            {
                return partyName == null ? null : new PartyNameType[] { new () { Name = (NameType)partyName } };
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return null;
        }

        /// <summary>
        /// Both amount and type code are required; CrearAmount turns an unparsable amount into 0.
        /// </summary>
        private PricingReferenceType CrearPricingReference(string currencyID, string priceAmount, string priceTypeCode)
        {
            if (priceAmount == null || priceTypeCode == null)
            {
                return null;
            }

            PricingReferenceType pricingReference = new ();
            try
            {
                pricingReference.AlternativeConditionPrice = new PriceType[]
                {
                    new ()
                    {
                        PriceAmount = this.CrearAmount(currencyID, priceAmount),
                        PriceTypeCode = (CodeType)priceTypeCode,
                    },
                };
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return pricingReference;
        }

        /// <summary>
        /// One TextType per entry, null entries included; a null or empty list gives null.
        /// </summary>
        private TextType[] CrearNote(List<string> note)
        {
            if (note != null && note?.Count > 0)
            {
                List<TextType> listaNote = new ();
                try
                {
                    for (int i = 0; i < note.Count; i++)
                    {
                        listaNote.Add((TextType)note[i]);
                    }
                }
                catch (Exception ex)
                {
                    this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
                }

                return listaNote.ToArray();
            }

            return null;
        }

        /// <summary>
        /// Null or empty text gives null, otherwise a one-element array.
        /// </summary>
        private TextType[] CrearNote(string note)
        {
            try
            {
                if (!string.IsNullOrEmpty(note))
                {
                    TextType[] noteString = new TextType[] { new () { Value = note } };
                    return noteString;
                }
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return null;
        }

        /// <summary>
        /// Returns the QR link text (host plus UUID) that goes into the QRCode extension, and
        /// separately stores a longer summary (number, date, time, issuer and customer IDs, totals,
        /// IVA, other taxes, CUFE or CUDE, link) in GuardarEventosProcesamiento.documentoQR; on
        /// failure the summary is cleared but the link already built is still returned.
        /// </summary>
        private string GenerarCodigoQR(IElectronicDocument electronicDocumentXML)
        {
            string cadenaQR = string.Empty;
            try
            {
                // An environment value containing the character 2 selects the first host, anything
                // else the second.
                string rutaQR = this.datosXML.SoftwareAmbiente.Contains("2") ? "https://catalogo-vpfe-hab.dian.gov.co/document/searchqr?documentkey=" : "https://catalogo-vpfe.dian.gov.co/document/searchqr?documentkey=";
                cadenaQR = $"{rutaQR}{electronicDocumentXML?.UUID?.Value}";
                // When the first tax total is null, the IVA lookup reads subtotal index 1 instead
                // of 0 in every total.
                int posicionImpuesto = 0;
                try
                {
                    if (electronicDocumentXML?.TaxTotal?[0] is null)
                    {
                        posicionImpuesto = 1;
                    }
                }
                catch (Exception ex)
                {
                    this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
                }

                // Labels and values are joined with no separator between a value and the next
                // label, and null values add nothing; ValIva is the amount of the first total
                // whose subtotal at that index has scheme ID "01".
                string cadena = string.Concat(
                    "NumFac: ",
                    electronicDocumentXML?.ID?.Value,
                    "FecFac: ",
                    electronicDocumentXML?.IssueDate?.Value.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture),
                    "HorFac: ",
                    electronicDocumentXML?.IssueTime?.Value.ToString("HH:mm:sszzz", CultureInfo.InvariantCulture),
                    "NitFac: ",
                    electronicDocumentXML?.AccountingSupplierParty?.Party?.PartyTaxScheme?[0]?.CompanyID?.Value ?? electronicDocumentXML?.AccountingSupplierParty?.Party?.PartyLegalEntity?[0]?.CompanyID?.Value,
                    "DocAdq: ",
                    electronicDocumentXML?.AccountingCustomerParty?.Party?.PartyTaxScheme?[0]?.CompanyID?.Value ?? electronicDocumentXML?.AccountingCustomerParty?.Party?.PartyLegalEntity?[0]?.CompanyID?.Value,
                    $"ValFac: {electronicDocumentXML?.LegalMonetaryTotal?.LineExtensionAmount?.Value}",
                    "ValIva: ",
                    electronicDocumentXML?.TaxTotal?.FirstOrDefault(impuesto => (string)impuesto.TaxSubtotal?[posicionImpuesto]?.TaxCategory?.TaxScheme?.ID == "01")?.TaxAmount?.Value.ToString(),
                    "ValOtroIm: ",
                    this.CalcularValorOtrosImpuestos(electronicDocumentXML?.TaxTotal),
                    $"ValTolFac: {electronicDocumentXML?.LegalMonetaryTotal?.PayableAmount?.Value}");

                // Invoice codes 01 and 02 are labelled CUFE; every other case, type 05 included,
                // is labelled CUDE.
                if (this.documentType == "Invoice" && (this.datosXML?.TypeCode == "01" || this.datosXML?.TypeCode == "02"))
                {
                    cadena += $"CUFE: {electronicDocumentXML?.UUID?.Value}";
                }
                else
                {
                    cadena += $"CUDE: {electronicDocumentXML?.UUID?.Value}";
                }

                cadena += cadenaQR;
                // Static, so the value stays until the next document overwrites it.
                GuardarEventosProcesamiento.documentoQR = cadena ?? string.Empty;
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
                GuardarEventosProcesamiento.documentoQR = string.Empty;
            }

            return cadenaQR;
        }

        /// <summary>
        /// Sums TaxAmount over totals whose first subtotal is not scheme "01"; null totals and
        /// amounts are skipped. For example totals for 01 (190.00), 04 (80.00) and 03 (20.00) give
        /// 100.00; a null or empty array gives null.
        /// </summary>
        private string CalcularValorOtrosImpuestos(TaxTotalType[] impuestos)
        {
            try
            {
                if (impuestos != null && impuestos?.Length != 0)
                {
                    decimal result = default;
                    for (int o = 0; o < impuestos.Length; o++)
                    {
                        if (impuestos?[o]?.TaxAmount?.Value != null && (string)impuestos[o].TaxSubtotal?[0]?.TaxCategory?.TaxScheme?.ID != "01")
                        {
                            result += impuestos[o].TaxAmount.Value;
                        }
                    }

                    return result.ToString();
                }
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return null;
        }

        /// <summary>
        /// Builds the plain CUFE, CUDE or CUDS string for the type, stores it in
        /// documentoCadenaCUFE, hashes it with SHA-384 and returns lowercase hex; on failure the
        /// DTO's own Cufe value, or an empty string, is returned instead.
        /// </summary>
        private string GenerarCUFE(TaxTotalType[] taxTotal, decimal lineExtensionAmount, decimal payableAmount)
        {
            string cufeCode;
            try
            {
                Dictionary<string, string> diccionarioValoresImpuestos = this.GenerarDiccionarioConValoresDeImpuestos(taxTotal);

                // Invoices with any code other than 03, 04 and 05 use the CUFE layout; Invoice 05
                // and CreditNote 95 the CUDS layout; every other case, including Invoice 03 and
                // 04, other credit notes and all debit notes, the CUDE layout.
                if (this.documentType == "Invoice" && (this.datosXML.TypeCode != "03" && this.datosXML.TypeCode != "04" && this.datosXML.TypeCode != "05"))   // Generar CUFE
                {
                    cufeCode = this.GenerateCufeFevp(diccionarioValoresImpuestos, lineExtensionAmount, payableAmount);
                }
                else if (this.documentType == "Invoice" && this.datosXML.TypeCode == "05")
                {
                    cufeCode = this.GenerarCudsDsvp(diccionarioValoresImpuestos, lineExtensionAmount, payableAmount);
                }
                else if (this.documentType == "CreditNote" && this.datosXML.TypeCode == "95")
                {
                    cufeCode = this.GenerarCudsDsvp(diccionarioValoresImpuestos, lineExtensionAmount, payableAmount);
                }
                else // Generar CUDE
                {
                    cufeCode = this.GenerateCudeFevp(diccionarioValoresImpuestos, lineExtensionAmount, payableAmount);
                }

                // Stored before hashing, so the plain string is kept even if hashing fails.
                GuardarEventosProcesamiento.documentoCadenaCUFE = cufeCode;
                cufeCode = this.GenerateHash384(cufeCode);
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
                // Used when building the string failed, for example when the tax dictionary
                // rethrows.
                cufeCode = this.datosXML.Cufe ?? string.Empty;
            }

            // Lowercased, including the fallback value.
            return cufeCode.ToLower();
        }

        /// <summary>
        /// CUFE string: number, raw DTO issue date and time, line total, then the fixed sequence 01
        /// and its tax, 04 and its tax, 03 and its tax, payable total, issuer and customer IDs,
        /// technical key and environment. Amounts are truncated, not rounded, to two decimals with
        /// invariant culture, e.g. 1234.567 gives "1234.56".
        /// </summary>
        private string GenerateCufeFevp(Dictionary<string, string> taxes, decimal lineExtensionAmount, decimal payableAmount)
        {
            return $"{this.datosXML.DocumentoID}" +
                $"{this.datosXML.IssueDate}" +
                $"{this.datosXML.IssueTime}" +
                string.Format(CultureInfo.InvariantCulture, "{0:0.00}", Math.Truncate(lineExtensionAmount * 100) / 100) +
                $"01" +
                $"{taxes["01"]}" +
                $"04" +
                $"{taxes["04"]}" +
                $"03" +
                $"{taxes["03"]}" +
                string.Format(CultureInfo.InvariantCulture, "{0:0.00}", Math.Truncate(payableAmount * 100) / 100) +
                $"{this.datosXML.STSCompanyID}" +
                $"{this.datosXML.CTSCompanyID}" +
                $"{GuardarEventosProcesamiento.documentoClaveTecnica}" +
                $"{this.datosXML.SoftwareAmbiente}";
        }

        /// <summary>
        /// CUDS string: like the CUFE one but with only tax 01 and the software PIN in place of the
        /// technical key.
        /// </summary>
        private string GenerarCudsDsvp(Dictionary<string, string> taxes, decimal lineExtensionAmount, decimal payableAmount)
        {
            // Invoice" && this.datosXML.TypeCode == "05" / CreditNote" && this.datosXML.TypeCode == "95"
            return $"{this.datosXML.DocumentoID}" +
                $"{this.datosXML.IssueDate}" +
                $"{this.datosXML.IssueTime}" +
                string.Format(CultureInfo.InvariantCulture, "{0:0.00}", Math.Truncate(lineExtensionAmount * 100) / 100) +
                $"01" +
                $"{taxes["01"]}" +
                string.Format(CultureInfo.InvariantCulture, "{0:0.00}", Math.Truncate(payableAmount * 100) / 100) +
                $"{this.datosXML.STSCompanyID}" +
                $"{this.datosXML.CTSCompanyID}" +
                $"{GuardarEventosProcesamiento.documentoPinSoftware}" +
                $"{this.datosXML.SoftwareAmbiente}";
        }

        /// <summary>
        /// CUDE string: same fields and order as the CUFE one, with the software PIN in place of
        /// the technical key.
        /// </summary>
        private string GenerateCudeFevp(Dictionary<string, string> taxes, decimal lineExtensionAmount, decimal payableAmount)
        {
            return $"{this.datosXML.DocumentoID}" +
                $"{this.datosXML.IssueDate}" +
                $"{this.datosXML.IssueTime}" +
                string.Format(CultureInfo.InvariantCulture, "{0:0.00}", Math.Truncate(lineExtensionAmount * 100) / 100) +
                $"01" +
                $"{taxes["01"]}" +
                $"04" +
                $"{taxes["04"]}" +
                $"03" +
                $"{taxes["03"]}" +
                string.Format(CultureInfo.InvariantCulture, "{0:0.00}", Math.Truncate(payableAmount * 100) / 100) +
                $"{this.datosXML.STSCompanyID}" +
                $"{this.datosXML.CTSCompanyID}" +
                $"{GuardarEventosProcesamiento.documentoPinSoftware}" +
                $"{this.datosXML.SoftwareAmbiente}";
        }

        /// <summary>
        /// Hashes the UTF-8 bytes and returns 96 uppercase hex characters without dashes;
        /// GenerarCUFE lowercases the result.
        /// </summary>
        private string GenerateHash384(string plainText)
        {
            using (SHA384 sha384 = SHA384.Create())
            {
                byte[] bytes = Encoding.UTF8.GetBytes(plainText);
                byte[] hash = sha384.ComputeHash(bytes);
                return BitConverter.ToString(hash).Replace("-", string.Empty);
            }
        }

        /// <summary>
        /// Maps each tax scheme ID to its total amount truncated to two decimals; only the first
        /// total per ID is kept, and 01, 04 and 03 are added as "0.00" when absent, so the CUFE
        /// builders can index them.
        /// </summary>
        private Dictionary<string, string> GenerarDiccionarioConValoresDeImpuestos(TaxTotalType[] taxTotal)
        {
            Dictionary<string, string> taxes = new ();
            try
            {
                TaxTotalType[] impuestos = taxTotal ?? Array.Empty<TaxTotalType>();
                foreach (var tax in impuestos.Where(tax => tax != null))
                {
                    decimal taxAmountValue = tax?.TaxAmount?.Value ?? 0;
                    string taxAmount = string.Format(CultureInfo.InvariantCulture, "{0:0.00}", Math.Truncate(taxAmountValue * 100) / 100);
                    // The ID comes from the first subtotal of each total; a null ID makes
                    // ContainsKey throw, and the exception is logged and rethrown so GenerarCUFE
                    // uses its fallback.
                    string taxSchemeID = tax != null ? tax?.TaxSubtotal?.ElementAtOrDefault(0)?.TaxCategory?.TaxScheme?.ID?.Value : null;

                    if (!taxes.ContainsKey(taxSchemeID))
                    {
                        taxes.Add(taxSchemeID, taxAmount);
                    }
                }

                if (!taxes.ContainsKey("01"))
                {
                    taxes.Add("01", "0.00");
                }

                if (!taxes.ContainsKey("04"))
                {
                    taxes.Add("04", "0.00");
                }

                if (!taxes.ContainsKey("03"))
                {
                    taxes.Add("03", "0.00");
                }
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
                throw ex;
            }

            return taxes;
        }

        /// <summary>
        /// Computes the software security code: SHA-384 of software ID, PIN and document number
        /// concatenated in that order, as lowercase hex; returns null on failure.
        /// </summary>
        private string GenerarCodigoSguridad()
        {
            string pin;
            try
            {
                // The PIN comes from the static value when set, else from the "Software PIN"
                // setting, else the literal "00000".
                if (!string.IsNullOrWhiteSpace(GuardarEventosProcesamiento.documentoPinSoftware))
                {
                    pin = GuardarEventosProcesamiento.documentoPinSoftware;
                }
                else
                {
                    pin = this.parametrosConfiguradosSeguridadDict.TryGetValue("Software PIN", out var pinValue) ? pinValue : "00000";
                }

                // Changing the order or adding separators changes the hash; a null part is
                // concatenated as empty.
                string cadena = this.datosXML.SoftwareSoftwareID + pin + this.datosXML.DocumentoID;
                using (SHA384 sha384 = SHA384.Create())
                {
                    byte[] bytes = Encoding.UTF8.GetBytes(cadena);
                    byte[] hash = sha384.ComputeHash(bytes);
                    cadena = BitConverter.ToString(hash).Replace("-", string.Empty);
                }

                return cadena.ToLower();
            }
            catch (Exception ex)
            {
                this.Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, string.Empty, $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", string.Empty, ex.Message, ex.StackTrace, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return null;
        }
    }
}
