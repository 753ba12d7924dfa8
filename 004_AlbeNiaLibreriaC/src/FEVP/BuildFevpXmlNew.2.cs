/*
 * Builds parts of a UBL electronic document from the shared xmlData field: the QR payload and
 * lookup URL, billing and additional document references, monetary totals, exchange rate,
 * allowances and charges, payment means and delivery. Most builders read several parallel lists on
 * xmlData by the same index and wrap their work in try/catch. On failure they log through
 * Eventos.ProcesarEventos and return null, or a partly filled object, instead of throwing.
 * GenerarCodigoQR also writes its payload into GuardarEventosProcesamiento.documentoQR as a side
 * effect. The reference builders share CrearDocumentReferenceSimple and
 * CrearDocumentReferenceType, and amounts and identifiers go through CrearAmount and
 * CrearIdentifierType.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using AlbeNia.Ubl2;
using AlbeNia.Ubl2.Cac;
using AlbeNia.Ubl2.Udt;
using AlbeNia.Ubl2.Ext;
using AlbeNia.UBL2.Interfaz;
using System.Xml.Serialization;
using AlbeNia.Libreria;
using System.Net.Http;
using System.IO.Compression;
using System.Security.Cryptography;
using System.Xml.Schema;
using System.Security.Cryptography.X509Certificates;
using AlbeNia.LibreriaC.Utilidades;

namespace AlbeNia.LibreriaC.FEVP
{
    public partial class BuildFevpXmlNew
    {
        /// <summary>
        /// Returns only the lookup URL, which is the chosen search address followed by the document
        /// UUID. The full QR text is not returned but stored in
        /// GuardarEventosProcesamiento.documentoQR. On any exception the stored text becomes ""
        /// while the return value keeps whatever ConsultarQR held, which is still empty if the
        /// failure happened before the URL was built.
        /// </summary>
        private string GenerarCodigoQR(IElectronicDocument electronicDocumentXML)
        {
            string ConsultarQR = string.Empty;
            try
            {
                string url;
                // Any SoftwareAmbiente containing the character "2" selects the first address. A
                // null SoftwareAmbiente throws here and ends in the outer catch, giving an empty
                // URL and an empty QR text.
                if (xmlData.SoftwareAmbiente.Contains("2"))
                {
                    url = "https://catalogo-vpfe-hab.dian.gov.co/document/searchqr?documentkey=";
                }
                else
                {
                    url = "https://catalogo-vpfe.dian.gov.co/document/searchqr?documentkey=";
                }

                ConsultarQR = url + electronicDocumentXML?.UUID?.Value;

                // This is the TaxSubtotal index used when looking for the "01" tax. It becomes 1
                // when the first TaxTotal entry is null, and also when TaxTotal itself is null,
                // because the null-conditional chain then yields null.
                int posicionImpuesto = 0;

                // An empty TaxTotal array makes [0] throw. The empty catch swallows that and
                // leaves the index at 0, so the QR build continues.
                try
                {
                    if (electronicDocumentXML?.TaxTotal?[0] == null)
                    {
                        posicionImpuesto = 1;
                    }
                }
                catch (Exception)
                {

                }

                // Label and value pairs are joined with no separator, so an ID "F1" followed by
                // the date gives "NumFac: F1FecFac: ...". The time format adds the UTC offset, for
                // example "14:05:30-05:00". NitFac and DocAdq use the first PartyTaxScheme
                // CompanyID and fall back to the first PartyLegalEntity CompanyID when that is
                // null. ValIva takes the first TaxTotal whose subtotal at posicionImpuesto has
                // scheme "01", and a missing match adds empty text.
                string codigoQR = "NumFac: " + electronicDocumentXML?.ID?.Value
                + "FecFac: " + electronicDocumentXML?.IssueDate?.Value.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
                + "HorFac: " + electronicDocumentXML?.IssueTime?.Value.ToString("HH:mm:sszzz", System.Globalization.CultureInfo.InvariantCulture)
                + "NitFac: " + (electronicDocumentXML?.AccountingSupplierParty?.Party?.PartyTaxScheme?[0]?.CompanyID?.Value ?? electronicDocumentXML?.AccountingSupplierParty?.Party?.PartyLegalEntity?[0]?.CompanyID?.Value)
                + "DocAdq: " + (electronicDocumentXML?.AccountingCustomerParty?.Party?.PartyTaxScheme?[0]?.CompanyID?.Value ?? electronicDocumentXML?.AccountingCustomerParty?.Party?.PartyLegalEntity?[0]?.CompanyID?.Value)
                + String.Format("ValFac: {0}", electronicDocumentXML?.LegalMonetaryTotal?.LineExtensionAmount?.Value)
                + "ValIva: " + electronicDocumentXML?.TaxTotal?.FirstOrDefault(impuesto => (string)impuesto.TaxSubtotal?[posicionImpuesto]?.TaxCategory?.TaxScheme?.ID == "01")?.TaxAmount?.Value.ToString()
                + "ValOtroIm: " + CalcularValorOtrosImpuestos(electronicDocumentXML?.TaxTotal)
                + string.Format("ValTolFac: {0}", electronicDocumentXML?.LegalMonetaryTotal?.PayableAmount?.Value);

                // The UUID is labelled CUFE only for an Invoice whose TypeCode is "01" or "02".
                // Every other document type or code gets the CUDE label.
                if (documentType == "Invoice" && (xmlData?.TypeCode == "01" || xmlData?.TypeCode == "02"))
                {
                    codigoQR += "CUFE: " + electronicDocumentXML?.UUID?.Value;
                }
                else
                {
                    codigoQR += "CUDE: " + electronicDocumentXML?.UUID?.Value;
                }

                // The lookup URL is appended right after the UUID, again with no separator.
                codigoQR += ConsultarQR;

                GuardarEventosProcesamiento.documentoQR = codigoQR ?? "";
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", GuardarEventosProcesamiento.DocumentoIndiceAProcesar
                + "_ _ _ _", "",
                       ex.Message,
                       ex.StackTrace, "", "", "", "", "", "");
                GuardarEventosProcesamiento.documentoQR = "";
            }

            return ConsultarQR;
        }

        /// <summary>
        /// Sums TaxAmount over every TaxTotal whose first subtotal scheme ID is not "01", skipping
        /// entries with no TaxAmount. For example, totals for schemes 01 = 19, 04 = 8 and 03 = 2
        /// give "10", formatted with the current culture. A subtotal with no scheme ID counts as
        /// not "01" and is added. A null or empty array, or an exception, returns null, which the
        /// QR text concatenates as empty.
        /// </summary>
        private string CalcularValorOtrosImpuestos(TaxTotalType[] impuestos)
        {
            try
            {
                if (impuestos != null && impuestos?.Length > 0)
                {
                    decimal valorTotalImpuesto = 0;

                    for (int i = 0; i < impuestos.Length; i++)
                    {
                        if (impuestos[i]?.TaxAmount?.Value != null && (string)impuestos[i]?.TaxSubtotal?[0]?.TaxCategory?.TaxScheme?.ID != "01")
                        {
                            valorTotalImpuesto += impuestos[i].TaxAmount.Value;
                        }
                    }

                    return valorTotalImpuesto.ToString();
                }
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", GuardarEventosProcesamiento.DocumentoIndiceAProcesar
                + "_ _ _ _", "",
                       ex.Message,
                       ex.StackTrace, "", "", "", "", "", "");
            }

            return null;

        }

        /// <summary>
        /// An InvoiceType document gets the credit and debit note references. Any other type,
        /// including null, gets invoice references.
        /// </summary>
        private BillingReferenceType[] CrearBillingReference(Type tipoDocumento)
        {
            try
            {
                return tipoDocumento == typeof(InvoiceType) ? CreateNoteBillingReference() : CrearInvoiceBillingReference();
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", GuardarEventosProcesamiento.DocumentoIndiceAProcesar + "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }

            return null;
        }

        /// <summary>
        /// Builds one array with the credit note references first and the debit note references
        /// after them. For example, 2 credit notes and 1 debit note fill slots 0 and 1 with credit
        /// and slot 2 with debit. It only runs when at least one ID list has a non-null first
        /// entry, and otherwise returns null. The UUID and issue date lists must be at least as
        /// long as their ID list, otherwise the indexer throws and the whole result is logged and
        /// returned as null.
        /// </summary>
        private BillingReferenceType[] CreateNoteBillingReference()
        {
            try
            {
                if ((xmlData.BillingReferenceCreditNoteID?.Count > 0 && xmlData.BillingReferenceCreditNoteID?[0] != null)
                 || (xmlData.BillingReferenceDebitNoteID?.Count > 0 && xmlData.BillingReferenceDebitNoteID?[0] != null))
                {
                    int creditNoteCount = xmlData.BillingReferenceCreditNoteID?.Count ?? 0;
                    int debitNoteCount = xmlData.BillingReferenceDebitNoteID?.Count ?? 0;
                    var billingReference = new BillingReferenceType[creditNoteCount + debitNoteCount];
                    int refIndex = 0;

                    for (int i = 0; i < creditNoteCount; i++)
                    {
                        billingReference[i] = new BillingReferenceType
                        { 
                            CreditNoteDocumentReference = CrearDocumentReferenceSimple(
                                id: xmlData.BillingReferenceCreditNoteID[i],
                                uuid: xmlData.BillingReferenceCreditNoteUUID?[i],
                                schemeName: "CUDE-SHA384",
                                issueDate: xmlData.BillingReferenceCreditNoteIssueDate?[i])
                        };
                        // refIndex tracks the next free slot, so the debit loop starts writing
                        // right after the last credit entry instead of overwriting it.
                        refIndex++;
                    }

                    for (int i = 0; i < debitNoteCount; i++)
                    {
                        billingReference[refIndex++] = new BillingReferenceType
                        { 
                            DebitNoteDocumentReference = CrearDocumentReferenceSimple(
                                id: xmlData.BillingReferenceDebitNoteID[i],
                                uuid: xmlData.BillingReferenceDebitNoteUUID?[i],
                                schemeName: "CUDE-SHA384",
                                issueDate: xmlData.BillingReferenceDebitNoteIssueDate?[i])
                        };
                    }

                    return billingReference;
                }
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", GuardarEventosProcesamiento.DocumentoIndiceAProcesar + "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }

            return null;
        }
        /// <summary>
        /// Builds one invoice reference per ID when EsListaValida accepts the ID list. A null UUID
        /// entry becomes "", which CrearDocumentReferenceSimple then treats as having no UUID. The
        /// UUID and date lists are read at the same index as the IDs and must be at least that
        /// long.
        /// </summary>
        private BillingReferenceType[] CrearInvoiceBillingReference()
        {
            try
            {
                if (xmlData.BillingReferenceInvoiceID.EsListaValida())
                {
                    List<BillingReferenceType> invoiceBillingReference = new List<BillingReferenceType>();
                    for (int i = 0; i < xmlData.BillingReferenceInvoiceID.Count; i++)
                    {
                        invoiceBillingReference.Add(new BillingReferenceType
                        {
                            InvoiceDocumentReference = CrearDocumentReferenceSimple(
                    id: xmlData.BillingReferenceInvoiceID[i],
                    uuid: xmlData.BillingReferenceInvoiceUUID?[i] ?? "",
                    schemeName: "CUFE-SHA384",
                    issueDate: xmlData.BillingReferenceInvoiceIssueDate?[i] ?? null)
                        });
                    }
                    return invoiceBillingReference.ToArray();
                }
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", GuardarEventosProcesamiento.DocumentoIndiceAProcesar + "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }
            return null;
        }

        /// <summary>
        /// Always returns a reference object, even after a logged exception. A UUID is attached,
        /// wrapped with schemeName, only when the text is not blank. IssueDate is set only when
        /// DateTime.TryParse succeeds under the current culture, so unparseable or null text leaves
        /// it unset instead of failing.
        /// </summary>
        private DocumentReferenceType CrearDocumentReferenceSimple(string id, string uuid, string schemeName, string issueDate)
        {
            var referencia = new DocumentReferenceType();
            try
            {
                referencia.ID = id;

                referencia.UUID = string.IsNullOrWhiteSpace(uuid) ? null : CrearIdentifierType(uuid, schemeName, null, null, null);

                if (DateTime.TryParse(issueDate, out DateTime fecha))
                {
                    referencia.IssueDate = fecha;
                }
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }
            return referencia;
        }

        /// <summary>
        /// Pairs each ID with the issue date at the same position when the date list is long
        /// enough, and with null otherwise, so a short or null date list is tolerated. No UUID or
        /// scheme is passed, so the references carry no UUID.
        /// </summary>
        private DocumentReferenceType[] CrearDocumentReferenceLista(List<string> referenceID, List<string> referenceIssueDate)
        {
            try
            {
                if (referenceID.EsListaValida())
                {
                    List<DocumentReferenceType> documentReferenceslist = new List<DocumentReferenceType>();

                    for (int i = 0; i < referenceID.Count; i++)
                    {
                        documentReferenceslist.Add(CrearDocumentReferenceSimple(referenceID[i], null, null, referenceIssueDate?.Count > i ? referenceIssueDate?[i] : null));
                    }

                    return documentReferenceslist.ToArray();
                }
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", GuardarEventosProcesamiento.DocumentoIndiceAProcesar + "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }
            return null;
        }

        /// <summary>
        /// Uses CrearDocumentReferenceType, so the issue date is passed as raw text rather than
        /// parsed, and a document type code is included. Blank IDs are skipped, so the result can
        /// be shorter than the ID list and its positions may no longer match the input lists.
        /// </summary>
        private DocumentReferenceType[] AdditionalDocumentReference()
        {
            try
            {
                if (xmlData.AdditionalDocumentReferenceID.EsListaValida())
                {
                    var additionalDocumentReference = new List<DocumentReferenceType>();

                    for (int i = 0; i < xmlData.AdditionalDocumentReferenceID.Count; i++)
                    {
                        // A date that is missing, past the end of the list or blank becomes null.
                        var referenceIssueDate = (xmlData.AdditionalDocumentReferenceIssueDate != null && xmlData?.AdditionalDocumentReferenceIssueDate?.Count > i && !string.IsNullOrWhiteSpace(xmlData?.AdditionalDocumentReferenceIssueDate?[i])) ? xmlData.AdditionalDocumentReferenceIssueDate[i] : null;
                        // When the list is null, the lifted comparison is false and the ?[i]
                        // access yields null, so both a null list and a short list give null.
                        var referenceTypeCode = xmlData.AdditionalDocumentReferenceDocumentTypeCode?.Count <= i ? null : xmlData.AdditionalDocumentReferenceDocumentTypeCode?[i];
                        var referenceID = xmlData.AdditionalDocumentReferenceID?.Count <= i ? null : xmlData.AdditionalDocumentReferenceID?[i];

                        if (!string.IsNullOrWhiteSpace(referenceID))
                        {
                            additionalDocumentReference.Add(CrearDocumentReferenceType(referenceID, "", null, referenceIssueDate, referenceTypeCode));
                        }
                    }

                    return additionalDocumentReference.ToArray();
                }
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", GuardarEventosProcesamiento.DocumentoIndiceAProcesar + "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }
            return null;
        }

        /// <summary>
        /// Returns null for a null id. UUID is always built through CrearIdentifierType with
        /// whatever uuid and schemeName arrive, including the "" and null passed by
        /// AdditionalDocumentReference.
        /// </summary>
        private DocumentReferenceType CrearDocumentReferenceType(string id, string uuid, string schemeName, string issseDate, string documentTypeCode)
        {
            try
            {
                if (id != null)
                {
                    var documentReferenceType = new DocumentReferenceType();
                    // If the date assignment fails, the object built by the initializer is still
                    // returned without a date. If the initializer itself fails, the empty object
                    // created just above is returned.
                    try
                    {
                        documentReferenceType = new DocumentReferenceType
                        {
                            ID = id,
                            UUID = CrearIdentifierType(uuid, schemeName, null, null, null),
                            DocumentTypeCode = documentTypeCode
                        };
                        documentReferenceType.IssueDate = issseDate;
                    }
                    catch (Exception ex)
                    {
                        Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
                    }
                    return documentReferenceType;
                }
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", GuardarEventosProcesamiento.DocumentoIndiceAProcesar + "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }
            return null;
        }

        /// <summary>
        /// Every amount is tagged with DocumentCurrencyCode. The four marked amounts are always
        /// built, while the four optional ones are set only when their source value is non-null.
        /// Because the object is created before the try, an exception returns it with only the
        /// amounts assigned before the failing line.
        /// </summary>
        private MonetaryTotalType LegalMonetaryTotal()
        {
            var monetaryTotal = new MonetaryTotalType();

            try
            {
                monetaryTotal.LineExtensionAmount = CrearAmount(xmlData.DocumentCurrencyCode, xmlData.LineExtensionAmountVale); //obligatorio.
                monetaryTotal.TaxExclusiveAmount = CrearAmount(xmlData.DocumentCurrencyCode, xmlData.TaxExclusiveAmountValue); //obligatorio.
                monetaryTotal.TaxInclusiveAmount = CrearAmount(xmlData.DocumentCurrencyCode, xmlData.TaxInclusiveAmountValue); //obligatorio.
                monetaryTotal.PayableAmount = CrearAmount(xmlData.DocumentCurrencyCode, xmlData.PayableAmountValue); //obligatorio.
                monetaryTotal.AllowanceTotalAmount = xmlData.AllowanceTotalAmountValue == null ? null : CrearAmount(xmlData.DocumentCurrencyCode, xmlData.AllowanceTotalAmountValue);
                monetaryTotal.ChargeTotalAmount = xmlData.ChargeTotalAmountValue == null ? null : CrearAmount(xmlData.DocumentCurrencyCode, xmlData.ChargeTotalAmountValue);
                monetaryTotal.PrepaidAmount = xmlData.PrePaidAmountValue == null ? null : CrearAmount(xmlData.DocumentCurrencyCode, xmlData.PrePaidAmountValue);
                monetaryTotal.PayableRoundingAmount = xmlData.PayableRoundingAmount == null ? null : CrearAmount(xmlData.DocumentCurrencyCode, xmlData.PayableRoundingAmount);

            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }

            return monetaryTotal;
        }

        /// <summary>
        /// Numbers are parsed with the invariant culture, so "4000.50" reads as 4000.50 whatever
        /// the machine locale. The target base rate and calculation rate are always converted, and
        /// a null string converts to 0. The source base rate and date are set only when given, and
        /// the date is parsed with the current culture. Any conversion failure logs and returns
        /// null.
        /// </summary>
        private ExchangeRateType PaymentExchangeRate(string sourceCurrencyCode, string sourceCurrencyBaseRate, string targetCurrencyCode, string targetCurrencyBaseRate, string calculationRate, string date)
        {
            try
            {
                var exchangeRateType = new ExchangeRateType
                {
                    SourceCurrencyCode = sourceCurrencyCode,
                    TargetCurrencyCode = targetCurrencyCode,
                    TargetCurrencyBaseRate = (RateType)Convert.ToDecimal(targetCurrencyBaseRate, System.Globalization.CultureInfo.InvariantCulture),
                    CalculationRate = (RateType)Convert.ToDecimal(calculationRate, System.Globalization.CultureInfo.InvariantCulture)
                };
                if (sourceCurrencyBaseRate != null)
                {
                    exchangeRateType.SourceCurrencyBaseRate = (RateType)Convert.ToDecimal(sourceCurrencyBaseRate, System.Globalization.CultureInfo.InvariantCulture);
                }
                if (date != null)
                {
                    exchangeRateType.Date = (DateType)Convert.ToDateTime(date);
                }

                return exchangeRateType;
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", GuardarEventosProcesamiento.DocumentoIndiceAProcesar + "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }
            return null;
        }

        /// <summary>
        /// Reads parallel lists by position, one charge per ID. A null ID adds a null element
        /// instead of skipping, which keeps the output aligned with the inputs. The indicator,
        /// multiplier, amount and base amount lists must be at least as long as the ID list, or the
        /// whole result becomes null through the catch. Reason and reason code are length-checked
        /// instead.
        /// </summary>
        private AllowanceChargeType[] CrearAlllowanceCharge(List<string> allowanceChargeID, List<string> allowanceChargeIndicator, List<string> allowanceChargeReasonCode, List<string> allowanceChargeReason, List<string> allowanceChargeMultiplierFactorNumeric, List<string> allowanceChargeAmountValue, List<string> allowanceChargeBaseAmountValue, string currencyID)
        {
            try
            {
                if (allowanceChargeID.EsListaValida())
                {
                    List<AllowanceChargeType> allowanceCharges = new List<AllowanceChargeType>();

                    for (int i = 0; i < allowanceChargeID.Count; i++)
                    {
                        if (allowanceChargeID[i] != null)
                        {
                            allowanceCharges.Add(new AllowanceChargeType
                            {
                                ID = allowanceChargeID?[i],
                                ChargeIndicator = bool.TryParse(allowanceChargeIndicator?[i], out bool chargeIndicator) && chargeIndicator,
                                MultiplierFactorNumeric = Convert.ToDecimal(allowanceChargeMultiplierFactorNumeric?[i], System.Globalization.CultureInfo.InvariantCulture),
                                Amount = CrearAmount(currencyID, allowanceChargeAmountValue?[i]),
                                BaseAmount = CrearAmount(currencyID, allowanceChargeBaseAmountValue?[i]),
                            });

                            // allowanceCharges[i] is the element added in this same iteration,
                            // because every pass adds exactly one element, null or not.
                            allowanceCharges[i].AllowanceChargeReason = allowanceChargeReason?.Count > i && allowanceChargeReason != null && allowanceChargeReason[i] != null ? new TextType[] { new TextType { Value = allowanceChargeReason?[i] } } : null;
                            allowanceCharges[i].AllowanceChargeReasonCode = allowanceChargeReasonCode?.Count > i && allowanceChargeReasonCode != null && allowanceChargeReasonCode[i] != null ? allowanceChargeReasonCode[i] : null;
                        }
                        else
                        {
                            allowanceCharges.Add(null);
                        }
                    }

                    return allowanceCharges.ToArray();
                }

            }
            catch (Exception e)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", GuardarEventosProcesamiento.DocumentoIndiceAProcesar + "_ _ _ _", "", e.Message, e.StackTrace, "", "", "", "", "", "");
            }
            return null;
        }

        /// <summary>
        /// Emits one entry per payment means ID. Code, due date and payment ID lists that are null
        /// or shorter than the ID list give null at that position instead of throwing. PaymentID is
        /// always a one-element array, even when the source value is null.
        /// </summary>
        private PaymentMeansType[] PaymentMeans()
        {
            try
            {
                if (xmlData.PaymentMeansID.EsListaValida())
                {
                    List<PaymentMeansType> paymentMeans = new List<PaymentMeansType>();
                    for (int i = 0; i < xmlData.PaymentMeansID.Count; i++)
                    {
                        string paymentMeansId = xmlData.PaymentMeansID?.Count <= i ? null : xmlData.PaymentMeansID?[i];
                        string paymentMeansCode = xmlData.PaymentMeansCode?.Count <= i ? null : xmlData.PaymentMeansCode?[i];
                        string paymentMeansDueDate = xmlData.PaymentMeansDueDate?.Count <= i ? null : xmlData.PaymentMeansDueDate?[i];
                        string paymentMeansPaymentId = xmlData.PaymentMeansPaymentID?.Count <= i ? null : xmlData.PaymentMeansPaymentID?[i];

                        paymentMeans.Add(new PaymentMeansType
                        {
                            ID = paymentMeansId, //obligatorio.
                            PaymentMeansCode = paymentMeansCode, //obligatorio.
                            PaymentDueDate = paymentMeansDueDate,
                            PaymentID = new IdentifierType[] { CrearIdentifierType(paymentMeansPaymentId, null, null, null, null) }
                        });
                    }
                    return paymentMeans.ToArray();
                }
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", GuardarEventosProcesamiento.DocumentoIndiceAProcesar + "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }
            return null;

        }

        private DeliveryType[] Delivery()
        {
            // No delivery is produced when DPTSCompanyID is blank, or when the delivery date,
            // time, postal zone and registration name are all null. For example, a delivery date
            // with an empty company ID still returns null.
            if ((xmlData?.ActualDeliveryDate == null && xmlData?.ActualDeliveryTime == null && xmlData?.DeliveryPostalZone == null && xmlData?.DPTSRegistrationName == null) || string.IsNullOrWhiteSpace(xmlData?.DPTSCompanyID))
            {
                return null;
            }

            var delivery = new DeliveryType();
            try
            {
                delivery.ActualDeliveryDate = xmlData.ActualDeliveryDate;
                delivery.ActualDeliveryTime = xmlData.ActualDeliveryTime;

                // The address is built only for a non-blank DeliveryID. The address line is passed
                // as a one-item list only when it is not blank, and as null otherwise.
                if (!string.IsNullOrWhiteSpace(xmlData.DeliveryID))
                {
                    List<string> deliveryAddress = !string.IsNullOrWhiteSpace(xmlData.DeliveryAdressLine) ? new List<string> { xmlData.DeliveryAdressLine } : null;

                    delivery.DeliveryAddress = xmlData.DeliveryID == null ? null : CrearAddress(
                        id: xmlData.DeliveryID,
                        cityName: xmlData.DeliveryCityName,
                        postalZone: xmlData.DeliveryPostalZone,
                        countrySubentity: xmlData.DeliveryCountrySubentity,
                        countrySubentityCode: xmlData.DeliveryCountrySubentityCode,
                        adressLine: deliveryAddress,
                        identificationCode: xmlData.DeliveryCountryCode,
                        countryName: xmlData.DeliveryCountryName,
                        languageID: xmlData.DeliveryCountryNameLanguageID);
                }

                // The delivery party is built only when DPTSRegistrationName is non-null.
                delivery.DeliveryParty = xmlData.DPTSRegistrationName == null ? null : CrearDeliveryParty();
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }
            // Once the guard passes, the result is always a one-element array, even if an
            // exception stopped filling the delivery partway.
            return new DeliveryType[] { delivery };
        }
    }
}
