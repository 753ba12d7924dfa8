/*
 * Holds the text values of an invoice-style document as one mutable object, with properties
 * grouped by comments into sections such as supplier, customer, delivery, payment, tax totals and
 * invoice lines. The class has no logic, validation or conversion of its own: each property is a
 * single string, a List<string> for values that can repeat, or a List<List<string>> that gives two
 * levels of index. Other code fills the properties and reads them back, and nothing here sets an
 * order for those calls. Related lists are separate properties, so any pairing of their entries by
 * position is kept only by the code that fills and reads them.
 */
using System.Collections.Generic;

namespace AlbeNia.LibreriaC.FEVP
{
    /// <summary>
    /// Only the implicit parameterless constructor exists and no property has an initializer, so a
    /// new instance has every string and every list set to null. A reader must check for null
    /// before calling Count or indexing; for example, Note.Count on a fresh instance throws
    /// NullReferenceException. A list must be assigned before Add is called on it.
    /// </summary>
    public class ElectronicInvoiceXmlDto
    {
        // ExtensionContent
        public string InvoiceAuthorization { get; set; }
        public string StartDate { get; set; }
        public string Prefix { get; set; }
        public string To { get; set; }
        public string From { get; set; }
        public string SoftwareSoftwareID { get; set; }
        public string SoftwareCodigoSeguridad { get; set; }
        public string QRCode { get; set; }
        /// <summary>
        /// The custom fields come as two fixed name and value pairs rather than a list, so a third
        /// pair cannot be stored without adding properties.
        /// </summary>
        public string CustomFieldName1 { get; set; }
        public string CustomFieldValue1 { get; set; }
        public string CustomFieldName2 { get; set; }
        public string CustomFieldValue2 { get; set; }
        public string SoftwareAmbiente { get; set; }
        public string DocumentoID { get; set; }
        public string Cufe { get; set; }
        public string IssueDate { get; set; }
        public string IssueTime { get; set; }
        /// <summary>
        /// TypeCode and CreditNoteTypeCode further down are independent properties, and setting one
        /// does not set or clear the other.
        /// </summary>
        public string TypeCode { get; set; }
        /// <summary>
        /// Note is a list, unlike its neighbours, so it can hold several entries; a null list and
        /// an empty list are different states here, and a consumer may treat them differently.
        /// </summary>
        public List<string> Note { get; set; }
        public string DocumentCurrencyCode { get; set; }
        public string OrderReferenceID { get; set; }
        // Supplier Data
        public string SAdditionalAccountID { get; set; }
        public string SAccountingCostCode { get; set; }
        public string SCustomerAssignedAccountID { get; set; }
        public string SPartyName { get; set; }
        public string SPLAddressID { get; set; }
        public string SPLAddressCityName { get; set; }
        public string SPLAddressCountrySubentity { get; set; }
        public string SPLAddressCountrySubentityCode { get; set; }
        /// <summary>
        /// The supplier address line is a List&lt;string&gt;, while the customer's
        /// CPLAdressLineLine is a single string, so code that handles both parties cannot share one
        /// path for this value.
        /// </summary>
        public List<string> SPLAAdressLineLine { get; set; }
        public string SPLACountryIdentificationCode { get; set; }
        public string SPLACountryName { get; set; }
        public string STSRegistrationName { get; set; }
        public string STSCompanyIDShemeID { get; set; }
        public string STSCompanyIDSchemeName { get; set; }
        public string STSCompanyID { get; set; }
        public string STSTaxLevelCode { get; set; }
        public string STSPLID { get; set; }
        public string STSPLCityName { get; set; }
        public string STSPLCountrySubentity { get; set; }
        public string STSPLCountrySubentityCode { get; set; }
        public string STSPLAdressLine { get; set; }
        public string STSPLCountryCode { get; set; }
        public string STSPLCountryName { get; set; }
        public string STSTSID { get; set; }
        public string STSTSName { get; set; }
        /// <summary>
        /// On the supplier side the registration name and company ID values are single strings,
        /// while the matching customer properties CRegistrationName and CPLECompanyID… are lists.
        /// </summary>
        public string SRegistrationName { get; set; }
        public string SPLECompanyIDShemeID { get; set; }
        public string SPLECompanyIDSchemeName { get; set; }
        public string SPLECompanyID { get; set; }
        public string SPLECRSName { get; set; }
        public string SPCTelephone { get; set; }
        public string SPCElectronicMail { get; set; }
        // Customer Data
        public string CAdditionalAccountID { get; set; }
        public string CPartyName { get; set; }
        public string CPLAddressID { get; set; }
        public string CPLAddressCityName { get; set; }
        public string CPLAddressCountrySubentity { get; set; }
        public string CPLAddressCountrySubentityCode { get; set; }
        public string CPLAdressLineLine { get; set; }
        public string CPLACountryIdentificationCode { get; set; }
        public string CPLACountryName { get; set; }
        public string CTSRegistrationName { get; set; }
        public string CTSCompanyIDShemeID { get; set; }
        public string CTSCompanyIDSchemeName { get; set; }
        public string CTSCompanyID { get; set; }
        public string CTSTaxLevelCode { get; set; }
        public string CTSPLID { get; set; }
        public string CTSPLCityName { get; set; }
        public string CTSPLCountrySubentity { get; set; }
        public string CTSPLCountrySubentityCode { get; set; }
        public string CTSPLAdressLine { get; set; }
        public string CTSPLCountryCode { get; set; }
        public string CTSPLCountryName { get; set; }
        public string CTSTSID { get; set; }
        public string CTSTSName { get; set; }
        /// <summary>
        /// These four customer values are lists, unlike their supplier counterparts. Nothing ties
        /// their lengths together, so for example CRegistrationName with two entries and
        /// CPLECompanyID with one is a state this class allows.
        /// </summary>
        public List<string> CRegistrationName { get; set; }
        public List<string> CPLECompanyIDShemeID { get; set; }
        public List<string> CPLECompanyIDSchemeName { get; set; }
        public List<string> CPLECompanyID { get; set; }
        public string CPLECRSName { get; set; }
        public string CPCTelephone { get; set; }
        public string CPCElectronicMail { get; set; }
        // Delivery
        public string ActualDeliveryTime { get; set; }
        public string ActualDeliveryDate { get; set; }
        public string DeliveryID { get; set; }
        public string DeliveryCityName { get; set; }
        public string DeliveryCountrySubentity { get; set; }
        public string DeliveryCountrySubentityCode { get; set; }
        public string DeliveryAdressLine { get; set; }
        public string DeliveryCountryCode { get; set; }
        public string DeliveryCountryName { get; set; }
        public string DeliveryPartyName { get; set; }
        public string DeliveryPartyCountrySubentity { get; set; }
        public string DeliveryPartyCountrySubentityCode { get; set; }
        public string DeliveryPartyAdressLine { get; set; }
        public string DeliveryPartyCountryCode { get; set; }
        public string DeliveryPartyCountryName { get; set; }
        public string DeliveryPartyCityName { get; set; }
        public string DeliveryPartyID { get; set; }
        public string DPTSRegistrationName { get; set; }
        public string DPTSCompanyIDSchemeID { get; set; }
        public string DPTSCompanyID { get; set; }
        public string DPTSTaxLevelCode { get; set; }
        public string DPTSID { get; set; }
        public string DPTSName { get; set; }
        // Payment
        public List<string> PaymentMeansID { get; set; }
        public List<string> PaymentMeansCode { get; set; }
        public List<string> PaymentMeansDueDate { get; set; }
        // AllowancheCharge
        public List<string> AllowanceChargeID { get; set; }
        /// <summary>
        /// The indicator is stored as text, so whatever convention the filling code used for it,
        /// such as a word or a digit, is passed through as written.
        /// </summary>
        public List<string> AllowanceChargeIndicator { get; set; }
        public List<string> AllowanceChargeReasonCode { get; set; }
        public List<string> AllowanceChargeReason { get; set; }
        /// <summary>
        /// Factors and amounts here are strings, so decimal separators and precision are exactly as
        /// supplied; this class does no arithmetic that could check BaseAmount against Amount.
        /// </summary>
        public List<string> AllowanceChargeMultiplierFactorNumeric { get; set; }
        public List<string> AllowanceChargeAmountValue { get; set; }
        public List<string> AllowanceChargeBaseAmountValue { get; set; }
        // PricingExchangeRate
        public string PERCalculationRate { get; set; }
        public string PERDate { get; set; }
        // TaxTotal
        public List<string> TTTaxAmountValue { get; set; }
        public List<string> TTRoundingAmountValue { get; set; }
        public List<string> TTTSTaxableAmountValue { get; set; }
        public List<string> TTTSTaxAmountValue { get; set; }
        public List<string> TTTSPercent { get; set; }
        public List<string> TTTSTaxSchemeID { get; set; }
        public List<string> TTTSTaxSchemeName { get; set; }
        // WithholdingTaxTotal
        public List<string> WTTTaxAmountValue { get; set; }
        public List<string> WTTTSTaxableAmountValue { get; set; }
        public List<string> WTTTSTaxAmountValue { get; set; }
        public List<string> WTTSPercent { get; set; }
        public List<string> WTTTSTaxSchemeID { get; set; }
        public List<string> WTTTSTaxSchemeName { get; set; }
        // LegalMonetaryTotal
        public string LineExtensionAmountVale { get; set; }
        public string TaxExclusiveAmountValue { get; set; }
        public string TaxInclusiveAmountValue { get; set; }
        public string AllowanceTotalAmountValue { get; set; }
        public string ChargeTotalAmountValue { get; set; }
        public string PayableAmountValue { get; set; }
        // Invoice Line
        public List<string> InvoiceLineID { get; set; }
        public List<string> InvoiceLineSchemeID { get; set; }
        public List<List<string>> ILNote { get; set; }
        public List<string> ILInvoicedQuantityUnitCode { get; set; }
        public List<string> ILInvoicedQuantityValue { get; set; }
        public List<string> ILLineExtensionAmountValue { get; set; }
        public List<string> ILInvoicePeriodStartDate { get; set; }
        public List<string> ILInvoicePeriodDescriptionCode { get; set; }
        public List<string> ILInvoicePeriodDescription { get; set; }
        /// <summary>
        /// The line-level allowance and charge values are nested lists, so each outer position can
        /// carry any number of entries, including none, and each inner list can have its own
        /// length.
        /// </summary>
        public List<List<string>> ILAllowanceChargeID { get; set; }
        public List<List<string>> ILAllowanceChargeIndicator { get; set; }
        public List<List<string>> ILAllowanceChargeReason { get; set; }
        public List<List<string>> ILAllowanceChargeMultiplierFactorNumeric { get; set; }
        public List<List<string>> ILAllowanceChargeAmountValue { get; set; }
        public List<List<string>> ILAllowanceChargeBaseAmountValue { get; set; }
        public List<List<string>> ILTaxAmountValue { get; set; }
        public List<List<string>> ILRoundingAmount { get; set; }
        public List<List<string>> ILTSTaxableAmountValue { get; set; }
        public List<List<string>> ILTSTaxAmountValue { get; set; }
        public List<List<string>> ILSPercent { get; set; }
        public List<List<string>> ILTSTaxSchemeID { get; set; }
        public List<List<string>> ILTSTaxSchemeName { get; set; }
        public List<List<string>> ILWTTTaxAmountValue { get; set; }
        public List<List<string>> ILWTTTSTaxableAmountValue { get; set; }
        public List<List<string>> ILWTTTSTaxAmountValue { get; set; }
        public List<List<string>> ILWTTSPercent { get; set; }
        public List<List<string>> ILWTTTSTaxSchemeID { get; set; }
        public List<List<string>> ILWTTTSTaxSchemeName { get; set; }
        public List<List<string>> ILItemDescription { get; set; }
        /// <summary>
        /// These item identification values are flat lists, one string per outer position, unlike
        /// the nested item description just above.
        /// </summary>
        public List<string> ILItemSellersItemIdentificationID { get; set; }
        public List<string> ILItemICPPSchemeID { get; set; }
        public List<string> ILItemICPPSchemeName { get; set; }
        public List<string> ILItemICPPValue { get; set; }
        public List<string> ILPriceAmountValue { get; set; }
        public List<string> ILBaseQuantityUnitCode { get; set; }
        public List<string> ILBaseQuantityValue { get; set; }
        // Credit Note
        public string CreditNoteTypeCode { get; set; }
        //DiscrepancyResponse
        public List<string> DiscrepancyResponseReferenceID { get; set; }
        public List<string> DiscrepancyResponseResponseCode { get; set; }
        public List<string> DiscrepancyResponseDescription { get; set; }
        /// <summary>
        /// LineCountNumeric is a string and is never computed from InvoiceLineID. With three IDs
        /// and a value of "2", this class keeps both as set.
        /// </summary>
        public string LineCountNumeric { get; set; }
        public List<string> TTTSTaxEvidenceIndicator { get; set; }
        public List<string> TTTSBaseUnitMeasureID { get; set; }
        public List<string> TTTSBaseUnitMeasureValue { get; set; }
        public List<string> TTTSPerUnitAmountValue { get; set; }
        /// <summary>
        /// DPTSCompanyIDSchemeName is declared apart from the other DPTS… properties, but it is an
        /// ordinary string like them.
        /// </summary>
        public string DPTSCompanyIDSchemeName { get; set; }
        /// <summary>
        /// The ARDR… values are eight parallel lists with no enforced length relation, and the
        /// line-level LR entries are flat lists, not nested per response.
        /// </summary>
        public List<string> ARDRResponseResponseCode { get; set; }
        public List<string> ARDRResponseDescription { get; set; }
        public List<string> ARDRDocumentReferenceID { get; set; }
        public List<string> ARDRDocumentReferenceUUID { get; set; }
        public List<string> ARDRDocumentReferenceDocumentTypeCode { get; set; }
        public List<string> ARDRLRLRLineID { get; set; }
        public List<string> ARDRLRLRResponseCode { get; set; }
        public List<string> ARDRLRLRDescription { get; set; }
        /// <summary>
        /// The invoice period keeps start and end dates and times as four separate strings; an end
        /// before the start is not detected here.
        /// </summary>
        public string InvoicePeriodStartDate { get; set; }
        public string InvoicePeriodStartTime { get; set; }
        public string InvoicePeriodEndDate { get; set; }
        public string InvoicePeriodEndTime { get; set; }
        public string OrderReferenceIssueDate { get; set; }
        public string SIndustryClasificationCode { get; set; }
        public string SPLAddressPostalZone { get; set; }
        public string SPLACNameLanguageID { get; set; }
        public string STSPLPostalZone { get; set; }
        public string STSPLCountryNameLanguageID { get; set; }
        /// <summary>
        /// The eight SPLESP… lists describe repeating supplier entries field by field, so the entry
        /// at index i is spread across all eight lists.
        /// </summary>
        public List<string> SPLESPPartecipationPercent { get; set; }
        public List<string> SPLESPCompanyID { get; set; }
        public List<string> SPLESPCompanyIDSchemeID { get; set; }
        public List<string> SPLESPCompanyIDSchemeName { get; set; }
        public List<string> SPLESPRegistrationName { get; set; }
        public List<string> SPLESPTaxLevelCode { get; set; }
        public List<string> SPLESPTaxSchemeID { get; set; }
        public List<string> SPLESPTaxSchemeName { get; set; }
        public string SPCTelefax { get; set; }
        public string SPCNote { get; set; }
        public string CPLAddressPostalZone { get; set; }
        public string CPLACNameLanguageID { get; set; }
        public string CTSPLPostalZone { get; set; }
        public string CTSPLCountryNameLanguageID { get; set; }
        public string CPCTelefax { get; set; }
        public string CPCNote { get; set; }
        /// <summary>
        /// The TRP… party identification is a single set of three strings, not a list.
        /// </summary>
        public string TRPPartyIdentificationID { get; set; }
        public string TRPPartyIdentificationSchemeID { get; set; }
        public string TRPPartyIdentificationSchemeName { get; set; }
        public string DeliveryPostalZone { get; set; }
        public string DeliveryCountryNameLanguageID { get; set; }
        public string DeliveryPartyPostalZone { get; set; }
        public string DeliveryPartyCountryLanguageID { get; set; }
        /// <summary>
        /// The DPTS registration address repeats the shape of the delivery address as single
        /// strings.
        /// </summary>
        public string DPTSRegistrationAddressID { get; set; }
        public string DPTSRegistrationAddressCityName { get; set; }
        public string DPTSRegistrationAddressPostalZone { get; set; }
        public string DPTSRegistrationAddressCountrySubentity { get; set; }
        public string DPTSRegistrationAddressCountrySubentityCode { get; set; }
        public string DPTSRegistrationAddressAdressLine { get; set; }
        public string DPTSRegistrationAddressCountryCode { get; set; }
        public string DPTSRegistrationAddressCountryName { get; set; }
        public string DPTSRegistrationAddressCountryLanguageID { get; set; }
        public string DPPLERegistrationName { get; set; }
        public string DPPLECompanyIDSchemeID { get; set; }
        public string DPPLECompanyIDSchemeName { get; set; }
        public string DPPLECompanyID { get; set; }
        public string DeliveryContactName { get; set; }
        public string DeliveryContactTelephone { get; set; }
        public string DeliveryContactTelefax { get; set; }
        public string DeliveryContactElectronicMail { get; set; }
        public string DeliveryContactNote { get; set; }
        /// <summary>
        /// Delivery terms are four lists that may be filled to different lengths.
        /// </summary>
        public List<string> DeliveryTermnsID { get; set; }
        public List<string> DeliveryTermsLossRiskResponsibilityCode { get; set; }
        public List<string> DeliveryTermsLossRisk { get; set; }
        public List<string> DeliveryTermsSpecialTerms { get; set; }
        public List<string> PaymentMeansPaymentID { get; set; }
        /// <summary>
        /// The prepaid lists are not summed anywhere here, so PrePaidAmountValue below is set on
        /// its own and may differ from the list values.
        /// </summary>
        public List<string> PrepaidPaymentInstructionID { get; set; }
        public List<string> PrepaidPaymentID { get; set; }
        public List<string> PrepaidPaymentPaidAmount { get; set; }
        public List<string> PrepaidPaymentReceivedDate { get; set; }
        public List<string> PrepaidPaymentPaidDate { get; set; }
        public List<string> PrepaidPaymentPaidTime { get; set; }
        /// <summary>
        /// The PAER… source currency, target currency and rate, with PAERDate further down, form a
        /// second exchange-rate group independent of PERCalculationRate.
        /// </summary>
        public string PAERSourceCurrencyCode { get; set; }
        public string PAERTargetCurrencyCode { get; set; }
        public string PAERCalculationRate { get; set; }
        public string PrePaidAmountValue { get; set; }
        public string PayableRoundingAmount { get; set; }
        /// <summary>
        /// The alternative condition price uses flat lists, one amount and one type code per outer
        /// position.
        /// </summary>
        public List<string> ILAlternativeConditionPricePriceAmount { get; set; }
        public List<string> ILAlternativeConditionPriceTypeCode { get; set; }
        /// <summary>
        /// These three nested lists add per-unit tax details for each outer position, in the same
        /// shape as the other IL… nested lists.
        /// </summary>
        public List<List<string>> ILTSBaseUnitMeasure { get; set; }
        public List<List<string>> ILTSunitCode { get; set; }
        public List<List<string>> ILTSPerUnitAmount { get; set; }
        public List<string> ILItemPackSizeNumeric { get; set; }
        public List<List<string>> ILItemBrandName { get; set; }
        public List<List<string>> ILItemModelName { get; set; }
        public List<string> ILItemSellersItemIdentificationExtendedID { get; set; }
        public List<string> ILItemStandardItemIdentificationID { get; set; }
        public List<string> ILItemStandardItemIdentificationSchemeName { get; set; }
        public List<string> ILItemStandardItemIdentificationSchemeID { get; set; }
        public List<string> ILItemStandardItemIdentificationSchemeAgencyID { get; set; }
        /// <summary>
        /// The four ILIAIP… nested lists are separate properties, so a name at [i][j] pairs with a
        /// value at [i][j] only if the filling code wrote them in step.
        /// </summary>
        public List<List<string>> ILIAIPName { get; set; }
        public List<List<string>> ILIAIPValue { get; set; }
        public List<List<string>> ILIAIPValueQuantity { get; set; }
        public List<List<string>> ILIAIPUnitCode { get; set; }
        /// <summary>
        /// EndDate is a separate string from StartDate at the top of the class, with no ordering
        /// check between them.
        /// </summary>
        public string CustomizationID { get; set; }
        public string EndDate { get; set; }
        /// <summary>
        /// Corporate registration scheme name is a list for the customer but a single string for
        /// the supplier and for DPLE…, matching the list versus string split elsewhere in the
        /// customer and supplier data.
        /// </summary>
        public List<string> CPLECorporateRegistrationSchemeName { get; set; }
        public string SPLECorporateRegistrationSchemeName { get; set; }
        public string DPLECorporateRegistrationSchemeName { get; set; }
        /// <summary>
        /// Billing references are split by referenced document kind, each with its own ID, issue
        /// date, UUID and scheme name lists, so one reference of one kind uses the same index in
        /// that kind's four lists.
        /// </summary>
        public List<string> BillingReferenceCreditNoteID { get; set; }
        public List<string> BillingReferenceCreditNoteIssueDate { get; set; }
        public List<string> BillingReferenceDebitNoteID { get; set; }
        public List<string> BillingReferenceDebitNoteIssueDate { get; set; }
        public List<string> BillingReferenceInvoiceID { get; set; }
        public List<string> BillingReferenceInvoiceUUID { get; set; }
        public List<string> BillingReferenceInvoiceIssueDate { get; set; }
        public List<string> BillingReferenceDebitNoteUUID { get; set; }
        public List<string> BillingReferenceCreditNoteUUID { get; set; }
        public List<string> BillingReferenceInvoiceSchemeName { get; set; }
        public List<string> BillingReferenceDebitNoteSchemeName { get; set; }
        public List<string> BillingReferenceCreditNoteSchemeName { get; set; }
        /// <summary>
        /// Additional, receipt and despatch document references each keep their IDs and issue dates
        /// in separate lists of possibly different lengths.
        /// </summary>
        public List<string> AdditionalDocumentReferenceID { get; set; }
        public List<string> AdditionalDocumentReferenceIssueDate { get; set; }
        public List<string> AdditionalDocumentReferenceDocumentTypeCode { get; set; }
        public List<string> ReceiptDocumentReferenceID { get; set; }
        public List<string> ReceiptDocumentReferenceIssueDate { get; set; }
        public List<string> DespatchDocumentReferenceID { get; set; }
        public List<string> DespatchDocumentReferenceIssueDate { get; set; }
        public string SPLECorporateRegistrationSchemeID { get; set; }
        public string AttachmentExternalReferenceDescription { get; set; }
        /// <summary>
        /// ParentDocumentID is one string while its line references are a list, so one parent can
        /// carry many line IDs.
        /// </summary>
        public string ParentDocumentID { get; set; }
        public List<string> ParentDocumentLineReferenceLineID { get; set; }
        public List<string> EventosAttachmentExternalReferenceDescription { get; set; }
        /// <summary>
        /// The validation lists hold validator, result code, date and time as four separate lists
        /// that are read by index.
        /// </summary>
        public List<string> ValidatorID { get; set; }
        public List<string> ValidationResultCode { get; set; }
        public List<string> ValidationDate { get; set; }
        public List<string> ValidationTime { get; set; }
        public string CPPersonFirstName { get; set; }
        /// <summary>
        /// ClaveTecnica is an ordinary public string like every other property, with no special
        /// handling in this class.
        /// </summary>
        public string ClaveTecnica { get; set; }
        public List<string> ILItemStandardItemIdentificationSchemeAgencyName { get; set; }
        /// <summary>
        /// DueDate is a single string, separate from the PaymentMeansDueDate list.
        /// </summary>
        public string DueDate { get; set; }
        public string CPartyIdentificationID { get; set; }
        public string PAERDate { get; set; }
        public string CPartyIdentificationSchemeName { get; set; }
        public string CPartyIdentificationSchemeID { get; set; }
        /// <summary>
        /// CPLEPartecipationPercent is a list like the supplier's SPLESPPartecipationPercent, but
        /// it has no matching customer lists for company ID or tax scheme among these later
        /// properties.
        /// </summary>
        public List<string> CPLEPartecipationPercent { get; set; }

        /// <summary>
        /// SSA01 to SSA04 are plain strings with no logic attached.
        /// </summary>
        public string SSA01 { get; set; }
        public string SSA02 { get; set; }
        public string SSA03 { get; set; }
        public string SSA04 { get; set; }
        /// <summary>
        /// SSB02 and SSB04 are single strings, while SSB05 through SSB50 are all
        /// List&lt;string&gt;, so code that reads them must handle both shapes.
        /// </summary>
        public string SSB02 { get; set; }
        public string SSB04 { get; set; }
        public List<string> SSB05 { get; set; }
        public List<string> SSB06 { get; set; }
        public List<string> SSB07 { get; set; }
        public List<string> SSB08 { get; set; }
        public List<string> SSB09 { get; set; }
        public List<string> SSB10 { get; set; }
        public List<string> SSB11 { get; set; }
        public List<string> SSB12 { get; set; }
        public List<string> SSB13 { get; set; }
        public List<string> SSB14 { get; set; }
        public List<string> SSB15 { get; set; }
        public List<string> SSB16 { get; set; }
        public List<string> SSB17 { get; set; }
        public List<string> SSB18 { get; set; }
        public List<string> SSB19 { get; set; }
        public List<string> SSB20 { get; set; }
        public List<string> SSB21 { get; set; }
        public List<string> SSB22 { get; set; }
        public List<string> SSB23 { get; set; }
        /// <summary>
        /// SSB50 is declared between SSB23 and SSB24; code that reads properties by name is not
        /// affected by this position.
        /// </summary>
        public List<string> SSB50 { get; set; }
        public List<string> SSB24 { get; set; }
        public List<string> SSB25 { get; set; }
        public List<string> SSB26 { get; set; }
        public List<string> SSB27 { get; set; }
        public List<string> SSB28 { get; set; }
        public List<string> SSB29 { get; set; }
        public List<string> SSB30 { get; set; }
        public List<string> SSB31 { get; set; }
        public List<string> SSB32 { get; set; }
        public List<string> SSB33 { get; set; }
        public List<string> SSB34 { get; set; }
        public List<string> SSB35 { get; set; }
        public List<string> SSB36 { get; set; }
        public List<string> SSB37 { get; set; }
        public List<string> SSB38 { get; set; }
        public List<string> SSB39 { get; set; }
        public List<string> SSB40 { get; set; }
        public List<string> SSB41 { get; set; }
        public List<string> SSB42 { get; set; }
        public List<string> SSB43 { get; set; }
        public List<string> SSB44 { get; set; }
        public List<string> SSB45 { get; set; }
        public List<string> SSB46 { get; set; }
        public List<string> SSB47 { get; set; }
        public List<string> SSB48 { get; set; }
        public List<string> SSB49 { get; set; }

        /// <summary>
        /// SSC01 to SSC10 are single strings.
        /// </summary>
        public string SSC01 { get; set; }
        public string SSC02 { get; set; }
        public string SSC03 { get; set; }
        public string SSC04 { get; set; }
        public string SSC05 { get; set; }
        public string SSC06 { get; set; }
        public string SSC07 { get; set; }
        public string SSC08 { get; set; }
        public string SSC09 { get; set; }
        public string SSC10 { get; set; }

        /// <summary>
        /// SSD01 to SSD16 are single strings.
        /// </summary>
        public string SSD01 { get; set; }
        public string SSD02 { get; set; }
        public string SSD03 { get; set; }
        public string SSD04 { get; set; }
        public string SSD05 { get; set; }
        public string SSD06 { get; set; }
        public string SSD07 { get; set; }
        public string SSD08 { get; set; }
        public string SSD09 { get; set; }
        public string SSD10 { get; set; }
        public string SSD11 { get; set; }
        public string SSD12 { get; set; }
        public string SSD13 { get; set; }
        public string SSD14 { get; set; }
        public string SSD15 { get; set; }
        public string SSD16 { get; set; }

        /// <summary>
        /// SSE01 to SSE06 are single strings.
        /// </summary>
        public string SSE01 { get; set; }
        public string SSE02 { get; set; }
        public string SSE03 { get; set; }
        public string SSE04 { get; set; }
        public string SSE05 { get; set; }
        public string SSE06 { get; set; }

        /// <summary>
        /// SSF01 and SSF02 are the last two properties and, like the other SS… strings, start as
        /// null.
        /// </summary>
        public string SSF01 { get; set; }
        public string SSF02 { get; set; }
    }
}
