/*
 * Fills a UBL electronic document object from the flat fields and parallel lists of the shared
 * `xmlData` source, and builds some of its extension and payment parts.
 * DocumentoElectronicoLlenarxmlData sets the header, references, parties, payments and totals,
 * then derives the CUFE, the UUID and the QR code from values it has already set, so its steps
 * must stay in order. CrearUBLExtension and CrearInvoiceControl build the extension array whose
 * first entry later receives the QR code. PrepaidPayment and DeliveryTerms turn index-aligned
 * lists into arrays. Every method logs exceptions through Eventos.ProcesarEventos instead of
 * rethrowing, so callers can receive a partially filled result.
 */
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;

namespace AlbeNia.LibreriaC.FEVP
{
    public partial class BuildFevpXmlNew
    {
        /// <summary>
        /// Writes onto the passed document in place and returns nothing. A failure at any step
        /// stops the rest, and the document keeps only the properties set before it.
        /// </summary>
        private void DocumentoElectronicoLlenarxmlData(AlbeNia.UBL2.Interfaz.IElectronicDocument electronicDocumentXML)
        {
            try
            {
                // Base fields are set first; everything below overwrites or adds to them.
                DocumentoBaseLlenarxmlData(electronicDocumentXML);

                electronicDocumentXML.DATA = LLenarDATAConsumoAPI();
                electronicDocumentXML.IssueDate = (AlbeNia.Ubl2.Udt.DateType)xmlData?.IssueDate;
                electronicDocumentXML.IssueTime = (AlbeNia.Ubl2.Udt.TimeType)xmlData?.IssueTime;
                electronicDocumentXML.Note = CrearNote(xmlData?.Note);
                electronicDocumentXML.DocumentCurrencyCode = (AlbeNia.Ubl2.Udt.CodeType)xmlData?.DocumentCurrencyCode;
                // InvoicePeriod is always a one-element array, even when all four period values
                // are null.
                electronicDocumentXML.InvoicePeriod = new AlbeNia.Ubl2.Cac.PeriodType[]
                {
                    CrearPeriod(
                        xmlData?.InvoicePeriodStartDate,
                        xmlData?.InvoicePeriodStartTime,
                        xmlData?.InvoicePeriodEndDate,
                        xmlData?.InvoicePeriodEndTime)
                };
                // Without an order reference ID the element is left out entirely, and any issue
                // date is ignored.
                electronicDocumentXML.OrderReference = (xmlData?.OrderReferenceID == null) ? null : new AlbeNia.Ubl2.Cac.OrderReferenceType
                {
                    ID = (AlbeNia.Ubl2.Udt.IdentifierType)xmlData?.OrderReferenceID,
                    IssueDate = (AlbeNia.Ubl2.Udt.DateType)xmlData?.OrderReferenceIssueDate
                };
                // The document's runtime type is passed so the billing reference can depend on the
                // document kind.
                electronicDocumentXML.BillingReference = CrearBillingReference(electronicDocumentXML.GetType());
                electronicDocumentXML.DespatchDocumentReference = CrearDocumentReferenceLista(xmlData?.DespatchDocumentReferenceID, xmlData?.DespatchDocumentReferenceIssueDate);
                electronicDocumentXML.ReceiptDocumentReference = CrearDocumentReferenceLista(xmlData?.ReceiptDocumentReferenceID, xmlData?.ReceiptDocumentReferenceIssueDate);

                electronicDocumentXML.AdditionalDocumentReference = AdditionalDocumentReference();

                electronicDocumentXML.AccountingSupplierParty = new AlbeNia.Ubl2.Cac.SupplierPartyType
                {
                    AdditionalAccountID = new AlbeNia.Ubl2.Udt.IdentifierType[]
                    {
                        CrearIdentifierType(xmlData?.SAdditionalAccountID, null, null, null, null)
                    },
                    CustomerAssignedAccountID = CrearIdentifierType(xmlData?.SCustomerAssignedAccountID, null, null, null, null),
                    Party = AccountingSupplierParty()
                };
                electronicDocumentXML.AccountingCustomerParty = new AlbeNia.Ubl2.Cac.CustomerPartyType
                {
                    AdditionalAccountID = new AlbeNia.Ubl2.Udt.IdentifierType[]
                    {
                        CrearIdentifierType(xmlData.CAdditionalAccountID, null, null, null, null)
                    },
                    Party = AccountingCustomerParty()
                };
                // The tax representative is emitted only when its ID is a valid string; `!= true`
                // also treats a null xmlData or null ID as absent.
                electronicDocumentXML.TaxRepresentativeParty = (xmlData?.TRPPartyIdentificationID?.IsValidString() != true) ? null : new AlbeNia.Ubl2.Cac.PartyType
                {
                    PartyIdentification = new AlbeNia.Ubl2.Cac.PartyIdentificationType[]
                    {
                         new AlbeNia.Ubl2.Cac.PartyIdentificationType
                         {
                             ID = CrearIdentifierType(
                                xmlData?.TRPPartyIdentificationID,
                                xmlData?.TRPPartyIdentificationSchemeName,
                                xmlData?.TRPPartyIdentificationSchemeID,
                                "195",
                                "CO, DIAN (Dirección de Impuestos y Aduanas Nacionales)")
                         }
                    }
                };
                electronicDocumentXML.Delivery = Delivery();
                electronicDocumentXML.PaymentMeans = PaymentMeans();
                // Allowance charges are built only when the first ID entry exists. Otherwise the
                // property keeps whatever the base step left there.
                if (xmlData?.AllowanceChargeID?.ElementAtOrDefault(0) != null)
                {
                    electronicDocumentXML.AllowanceCharge = CrearAlllowanceCharge(
                    xmlData?.AllowanceChargeID,
                    xmlData?.AllowanceChargeIndicator,
                    xmlData?.AllowanceChargeReasonCode,
                    xmlData?.AllowanceChargeReason,
                    xmlData?.AllowanceChargeMultiplierFactorNumeric,
                    xmlData?.AllowanceChargeAmountValue,
                    xmlData?.AllowanceChargeBaseAmountValue,
                    xmlData?.DocumentCurrencyCode
                    );
                }
                // No exchange rate is written for peso documents, compared case-insensitively. For
                // example, "USD" yields a USD-to-COP rate from PERCalculationRate and PERDate,
                // while "cop" yields null.
                electronicDocumentXML.PaymentExchangeRate = (xmlData?.DocumentCurrencyCode?.Equals("cop", StringComparison.OrdinalIgnoreCase) == true) ? null : PaymentExchangeRate(
                    xmlData?.DocumentCurrencyCode, "1.00", "COP", "1.00", xmlData?.PERCalculationRate, xmlData?.PERDate
                    );

                // The alternative rate is built only when a source currency is given and it either
                // equals the document currency (case-sensitive) or is COP (case-insensitive).
                if (xmlData?.PAERSourceCurrencyCode != null && (xmlData?.PAERSourceCurrencyCode == xmlData?.DocumentCurrencyCode || xmlData?.PAERSourceCurrencyCode?.Equals("cop", StringComparison.OrdinalIgnoreCase) == true))
                {
                    electronicDocumentXML.PaymentAlternativeExchangeRate = PaymentExchangeRate(
                    xmlData?.PAERSourceCurrencyCode, "1.00", xmlData?.PAERTargetCurrencyCode, "1.00", xmlData?.PAERCalculationRate, xmlData?.PAERDate
                    );
                }
                // LegalMonetaryTotal must be set before the CUFE step below, which reads its
                // LineExtensionAmount and PayableAmount values.
                electronicDocumentXML.LegalMonetaryTotal = LegalMonetaryTotal();
                // TaxTotal stays null unless the tax scheme ID list passes EsListaValida(true).
                // The other tax lists are passed alongside it as index-aligned columns.
                electronicDocumentXML.TaxTotal = xmlData?.TTTSTaxSchemeID.EsListaValida(true) != true ? null :
                    CrearTaxTotal(xmlData?.TTTaxAmountValue, xmlData?.TTTSTaxableAmountValue, xmlData?.TTTSTaxAmountValue,
                    xmlData?.TTTSPercent, xmlData?.TTTSTaxSchemeID, xmlData?.TTTSTaxSchemeName,
                    xmlData?.TTTSBaseUnitMeasureValue, xmlData?.TTTSBaseUnitMeasureID, xmlData?.TTTSPerUnitAmountValue,
                    xmlData?.DocumentCurrencyCode, xmlData?.TTRoundingAmountValue);
                // An explicit count wins only if it parses as an int and is a valid string.
                // Otherwise the number of invoice line IDs is used, or 0. For example, "3" gives
                // 3, while "abc" with five line IDs gives 5.
                electronicDocumentXML.LineCountNumeric = int.TryParse(xmlData?.LineCountNumeric, out var totalLineCount) && xmlData?.LineCountNumeric?.IsValidString() == true ? totalLineCount : (int?)((xmlData?.InvoiceLineID?.Count > 0) ? xmlData?.InvoiceLineID.Count : 0);
                // CUFE input comes from the tax totals and monetary totals assigned above, so
                // moving those assignments after this line changes the result.
                string cufeData = GenerarCUFE(electronicDocumentXML?.TaxTotal, electronicDocumentXML.LegalMonetaryTotal.LineExtensionAmount.Value, electronicDocumentXML.LegalMonetaryTotal.PayableAmount.Value);
                string cufeAlgorithm = CufeAlgorithm(documentType, xmlData?.TypeCode);
                // The UUID carries the CUFE value with the chosen algorithm and the software
                // environment as its attributes.
                electronicDocumentXML.UUID = CrearIdentifierType(cufeData, cufeAlgorithm, xmlData.SoftwareAmbiente, null, null);
                // Runs last because the QR code is generated from the finished document, including
                // the UUID. It expects UBLExtensions[0] to hold DIAN extensions, as built by
                // CrearUBLExtension.
                electronicDocumentXML.UBLExtensions[0].ExtensionContent.DianExtensions.QRCode = GenerarCodigoQR(electronicDocumentXML);
                // Exposes the CUFE globally for event processing, with an empty string when no
                // UUID was produced.
                AlbeNia.Libreria.GuardarEventosProcesamiento.documentoCUFE = electronicDocumentXML?.UUID?.Value ?? "";
            }
            catch (Exception ex)
            {
                // Logs the error tagged with the current document index and swallows it.
                Eventos.ProcesarEventos(AlbeNia.Libreria.RutaPrincipal.EventoFacturaElectronica, "", AlbeNia.Libreria.GuardarEventosProcesamiento.DocumentoIndiceAProcesar + "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }
        }

        private AlbeNia.Ubl2.Ext.UBLExtensionType[] CrearUBLExtension()
        {
            // Size is 2 only when SSA01 exists and is not a valid string. A null xmlData or null
            // SSA01 gives 3, and that third slot is not assigned in this method.
            AlbeNia.Ubl2.Ext.UBLExtensionType[] ublExtensions = new AlbeNia.Ubl2.Ext.UBLExtensionType[(xmlData?.SSA01?.IsValidString() == false) ? 2 : 3];

            try
            {
                // The first extension holds every DIAN-specific block. QR code and InvoiceControl
                // are attached to it later.
                ublExtensions[0] = new AlbeNia.Ubl2.Ext.UBLExtensionType
                {
                    ExtensionContent = new AlbeNia.UBL2.DIAN.ExtensionContent
                    {
                        DianExtensions = new AlbeNia.UBL2.Sts.DIAN.DianExtensions()
                    }
                };
                ublExtensions[0].ExtensionContent.DianExtensions.InvoiceSource = new AlbeNia.Ubl2.Cac.CountryType
                {
                    IdentificationCode = CrearCodeType(
                    "CO",
                    null,
                    "6",
                    "United Nations Economic Commission for Europe",
                    "urn:oasis:names:specification:ubl:codelist:gc:CountryIdentificationCode-2.1")
                };
                ublExtensions[0].ExtensionContent.DianExtensions.SoftwareProvider = new AlbeNia.UBL2.Sts.DIAN.DianExtensionsSoftwareProvider
                {
                    ProviderID = CrearIdentifierType(
                        "811026198",
                        "31",
                        "4",
                        "195",
                        "CO, DIAN (Dirección de Impuestos y Aduanas Nacionales)"),
                    SoftwareID = CrearIdentifierType(
                        xmlData.SoftwareSoftwareID,
                        null,
                        null,
                        "195",
                        "CO, DIAN (Dirección de Impuestos y Aduanas Nacionales)")
                };
                // Security code is derived from the software ID and the document ID, so both must
                // already be loaded in xmlData.
                string securityCode = GenerarCodigoSguridad(xmlData?.SoftwareSoftwareID, xmlData?.DocumentoID);
                ublExtensions[0].ExtensionContent.DianExtensions.SoftwareSecurityCode = CrearIdentifierType(
                    securityCode,
                    null,
                    null,
                    "195",
                    "CO, DIAN (Dirección de Impuestos y Aduanas Nacionales)");
                ublExtensions[0].ExtensionContent.DianExtensions.AuthorizationProvider = new AlbeNia.UBL2.Sts.DIAN.DianExtensionsAuthorizationProvider
                {
                    AuthorizationProviderID = CrearIdentifierType(
                        "800197268",
                        "31",
                        "4",
                        "195",
                        "CO, DIAN (Dirección de Impuestos y Aduanas Nacionales)")
                };
            }
            catch(Exception ex)
            {
                Eventos.ProcesarEventos(AlbeNia.Libreria.RutaPrincipal.EventoFacturaElectronica, "", AlbeNia.Libreria.GuardarEventosProcesamiento.DocumentoIndiceAProcesar + "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }



            // The second extension is created outside the try with empty content, so it exists
            // even when building the first one failed.
            ublExtensions[1] = new AlbeNia.Ubl2.Ext.UBLExtensionType()
            {
                ExtensionContent = new AlbeNia.UBL2.DIAN.ExtensionContent()
            };
            // Only documents whose type is exactly "Invoice" (case-sensitive) get authorization
            // control data.
            ublExtensions[0].ExtensionContent.DianExtensions.InvoiceControl = documentType == "Invoice" ? CrearInvoiceControl() : null;
            return ublExtensions;
        }
        /// <summary>
        /// Builds the invoice authorization range from xmlData. Convert.ToInt64 turns a null string
        /// into 0 and throws on non-numeric text. After logging, the partly filled object is still
        /// returned.
        /// </summary>
        private AlbeNia.UBL2.Sts.DIAN.DianExtensionsInvoiceControl CrearInvoiceControl()
        {
            AlbeNia.UBL2.Sts.DIAN.DianExtensionsInvoiceControl invoiceControl = new AlbeNia.UBL2.Sts.DIAN.DianExtensionsInvoiceControl();
            try
            {
                invoiceControl.InvoiceAuthorization = Convert.ToInt64(xmlData?.InvoiceAuthorization);
                // The authorization period uses dates only, with no times.
                invoiceControl.AuthorizationPeriod = CrearPeriod(xmlData?.StartDate, null, xmlData?.EndDate, null);
                invoiceControl.AuthorizedInvoices = new AlbeNia.UBL2.Sts.DIAN.DianExtensionsInvoiceControlAuthorizedInvoices
                {
                    Prefix = xmlData?.Prefix,
                    From = Convert.ToInt64(xmlData?.From),
                    To = Convert.ToInt64(xmlData?.To)
                };
            }
            catch (Exception ex)
            {

                Eventos.ProcesarEventos(AlbeNia.Libreria.RutaPrincipal.EventoFacturaElectronica, "", AlbeNia.Libreria.GuardarEventosProcesamiento.DocumentoIndiceAProcesar + "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }
            return invoiceControl;
        }
        /// <summary>
        /// Builds one payment per prepaid payment ID, reading the other prepaid lists at the same
        /// index. A shorter list yields null at the missing positions through ElementAtOrDefault.
        /// Returns null when there are no IDs or when an exception is logged.
        /// </summary>
        private AlbeNia.Ubl2.Cac.PaymentType[] PrepaidPayment()
        {
            try
            {
                if (xmlData?.PrepaidPaymentID?.Count > 0)
                {
                    AlbeNia.Ubl2.Cac.PaymentType[] prepaidPayments = new AlbeNia.Ubl2.Cac.PaymentType[xmlData.PrepaidPaymentID.Count];
                    for (int p = 0; p < prepaidPayments.Length; p++)
                    {
                        prepaidPayments[p] = new AlbeNia.Ubl2.Cac.PaymentType
                        {
                            ID = (AlbeNia.Ubl2.Udt.IdentifierType)xmlData?.PrepaidPaymentID?.ElementAtOrDefault(p),
                            PaidAmount = CrearAmount(xmlData?.DocumentCurrencyCode, xmlData?.PrepaidPaymentPaidAmount?.ElementAtOrDefault(p)),
                            ReceivedDate = (AlbeNia.Ubl2.Udt.DateType)xmlData?.PrepaidPaymentReceivedDate?.ElementAtOrDefault(p),
                            PaidDate = (AlbeNia.Ubl2.Udt.DateType)xmlData?.PrepaidPaymentPaidDate?.ElementAtOrDefault(p),
                            PaidTime = (AlbeNia.Ubl2.Udt.TimeType)xmlData?.PrepaidPaymentPaidTime?.ElementAtOrDefault(p),
                            InstructionID = (AlbeNia.Ubl2.Udt.IdentifierType)xmlData?.PrepaidPaymentInstructionID?.ElementAtOrDefault(p)
                        };
                    }
                    return prepaidPayments;
                }
            }
            catch (Exception ex)
            {

                Eventos.ProcesarEventos(AlbeNia.Libreria.RutaPrincipal.EventoFacturaElectronica, "", AlbeNia.Libreria.GuardarEventosProcesamiento.DocumentoIndiceAProcesar + "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");

            }
            return null;

        }
        /// <summary>
        /// Builds delivery terms from four index-aligned lists. Returns null only when every list
        /// is present and fails EsListaValida(true).
        /// </summary>
        private AlbeNia.Ubl2.Cac.DeliveryTermsType[] DeliveryTerms()
        {
            if (xmlData?.DeliveryTermnsID?.EsListaValida(true) == false &&
                xmlData?.DeliveryTermsSpecialTerms?.EsListaValida(true) == false &&
                xmlData?.DeliveryTermsLossRiskResponsibilityCode?.EsListaValida(true) == false &&
                xmlData?.DeliveryTermsLossRisk?.EsListaValida(true) == false)
            {
                return null;
            }
            List<AlbeNia.Ubl2.Cac.DeliveryTermsType> deliveryTermsType = new List<AlbeNia.Ubl2.Cac.DeliveryTermsType>();
            try
            {

                // The longest list sets the item count. For example, 2 IDs and 3 special terms
                // give 3 items, and the third item has a null ID.
                int deliveryTypeCount = Math.Max(Math.Max(xmlData.DeliveryTermnsID.Count, xmlData.DeliveryTermsSpecialTerms.Count), Math.Max(xmlData.DeliveryTermsLossRiskResponsibilityCode.Count, xmlData.DeliveryTermsLossRisk.Count));

                for (int i = 0; i < deliveryTypeCount; i++)
                {
                    string id = xmlData?.DeliveryTermnsID?.ElementAtOrDefault(i);
                    string specialTerms = xmlData?.DeliveryTermsSpecialTerms?.ElementAtOrDefault(i);
                    string lossRisk = xmlData?.DeliveryTermsLossRisk?.ElementAtOrDefault(i);
                    string lossRiskResponsibilityCode = xmlData?.DeliveryTermsLossRiskResponsibilityCode?.ElementAtOrDefault(i);
                    AlbeNia.Ubl2.Cac.DeliveryTermsType deliveryTerms = new AlbeNia.Ubl2.Cac.DeliveryTermsType
                    {
                        ID = (AlbeNia.Ubl2.Udt.IdentifierType)id,
                        SpecialTerms = specialTerms.IsValidString() ? new[] { (AlbeNia.Ubl2.Udt.TextType)specialTerms } : null,
                        LossRiskResponsibilityCode = (AlbeNia.Ubl2.Udt.CodeType)lossRiskResponsibilityCode,
                        LossRisk = lossRisk.IsValidString() ? new[] { (AlbeNia.Ubl2.Udt.TextType)lossRisk } : null
                    };

                    deliveryTermsType.Add(deliveryTerms);
                }

            }
            catch (Exception ex)
            {
                // The log entry here omits the document index that the other handlers include.
                // Items added before the failure are still returned.
                Eventos.ProcesarEventos(AlbeNia.Libreria.RutaPrincipal.EventoFacturaElectronica, "", "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }
            return deliveryTermsType.ToArray();
        }
    }
}
