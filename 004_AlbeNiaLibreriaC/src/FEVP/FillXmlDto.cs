/*
 * Turns a flat dictionary of coded values, keyed by short field codes such as "FAB05" or "NIE199",
 * into one of two DTOs through extension methods on Dictionary<string, object>. GenerateFevpDto
 * fills an ElectronicInvoiceXmlDto and GenerateNominaDto fills an ElectronicNominaXmlDto, each by
 * calling one of the ProcesarDiccionarios extractors for every property in turn. Both read the
 * shared static GuardarEventosProcesamiento.DocumentoIndiceAProcesar before starting, so it must
 * already hold the current document's index when they run. Any exception stops the remaining
 * assignments and is logged through ProcesarEventos rather than rethrown. The two methods then
 * differ: the invoice method returns the partly filled DTO, while the payroll method returns null.
 */
using AlbeNia.Libreria;
using System;
using System.Collections.Generic;

namespace AlbeNia.LibreriaC.FEVP
{
    /// <summary>
    /// Static holder for the two extension methods, so a caller can write
    /// dictionary.GenerateFevpDto() or dictionary.GenerateNominaDto() on any Dictionary&lt;string,
    /// object&gt;. The class keeps no state of its own. The only state the methods share is read
    /// from GuardarEventosProcesamiento and RutaPrincipal. The link between a DTO property and its
    /// value is only the literal key string passed to the extractor on each line. Renaming a key in
    /// the producer of the dictionary therefore needs the matching literal changed here, and the
    /// compiler will not catch a mismatch.
    /// </summary>
    public static class FillXmlDto
    {
        /// <summary>
        /// Builds the invoice DTO one property at a time, in the order the lines appear.
        /// String-shaped properties go through ExtractStringValueFromDictionaty, repeating ones
        /// through ExtractListValueFromDictionaty, and nested ones through
        /// ExtractListOfListValueFromDictionaty. The helper chosen on each line must return a type
        /// that the DTO property accepts, so moving a key from one helper to another means changing
        /// the property type as well. The method never returns null: the DTO exists before the try
        /// block, so even after a failure the caller gets an object, possibly only partly filled.
        /// </summary>
        public static ElectronicInvoiceXmlDto GenerateFevpDto(this Dictionary<string, object> dataDictionary)
        {
            // Created outside the try block so that the catch can fall through to the final return
            // with this same instance. If, for example, the extraction for "FAJ21" throws, every
            // property assigned on the lines above it keeps its value. Every property from that
            // line on keeps whatever default ElectronicInvoiceXmlDto gives it. Callers cannot tell
            // such a partial result from a complete one by looking at the return value alone.
            var electronicInvoiceDto = new ElectronicInvoiceXmlDto();
            // Read once, before any extraction, from static shared state and used only to label a
            // logged error. If another part of the program changes DocumentoIndiceAProcesar while
            // this method runs, the log still names the value read here. A null value is safe in
            // the later concatenation: C# treats null as an empty string in +, so the label would
            // become just "_ _ _ _".
            string documentoIndiceAProcesar = GuardarEventosProcesamiento.DocumentoIndiceAProcesar;

            // One try block covers every assignment. The first extractor call that throws skips
            // all the lines after it; there is no per-field recovery. Keeping the statements in
            // this order therefore also decides which fields survive a failure.
            try
            {
                // Header values taken as single strings under the FAB codes. The extractor returns
                // the value for each key as is. Whatever it yields for an absent key, for example
                // null or an empty string, goes straight into the DTO, because this method does no
                // existence check of its own.
                electronicInvoiceDto.InvoiceAuthorization = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAB05");
                electronicInvoiceDto.StartDate = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAB07");
                electronicInvoiceDto.EndDate = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAB08");
                electronicInvoiceDto.Prefix = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAB10");
                electronicInvoiceDto.From = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAB11");
                electronicInvoiceDto.To = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAB12");
                // FAB24 and FAB27 are read into the two Software properties of the DTO. FAB36 is
                // read into QRCode. All three go through the same string extractor as the rest of
                // the header block.
                electronicInvoiceDto.SoftwareSoftwareID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAB24");
                electronicInvoiceDto.SoftwareCodigoSeguridad = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAB27");
                electronicInvoiceDto.QRCode = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAB36");
                // Two name/value pairs read from FAD96 to FAD99. Each name key is paired with the
                // value key that follows it: FAD96 with FAD97, and FAD98 with FAD99. Whatever
                // consumes these properties has to keep that pairing.
                electronicInvoiceDto.CustomFieldName1 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAD96");
                electronicInvoiceDto.CustomFieldValue1 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAD97");
                electronicInvoiceDto.CustomFieldName2 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAD98");
                electronicInvoiceDto.CustomFieldValue2 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAD99");
                // Document-level FAD codes, each read as one string. Code values, dates and times
                // stay as strings here. Nothing in this method parses or validates them, so a
                // badly formatted date passes through unchanged.
                electronicInvoiceDto.CustomizationID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAD02");
                electronicInvoiceDto.SoftwareAmbiente = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAD04");
                electronicInvoiceDto.DocumentoID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAD05");
                electronicInvoiceDto.Cufe = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAD06");
                electronicInvoiceDto.IssueDate = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAD09");
                electronicInvoiceDto.IssueTime = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAD10");
                electronicInvoiceDto.DueDate = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAD11");
                electronicInvoiceDto.TypeCode = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAD12");
                // FAD13 is the only key in this FAD block read through the list extractor, so Note
                // must be a list-shaped property. It may hold several entries, while its
                // neighbours hold one value each.
                electronicInvoiceDto.Note = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAD13");
                electronicInvoiceDto.DocumentCurrencyCode = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAD15");
                // LineCountNumeric is stored as the string the extractor returns. It is not
                // compared here with the number of entries in the invoice-line lists filled
                // further down (InvoiceLineID and the rest), so any agreement between the two
                // depends on the source data.
                electronicInvoiceDto.LineCountNumeric = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAD16");
                // FAE02 to FAE05 are read as separate strings for the start date, start time, end
                // date and end time of the invoice period. They are not combined or ordered here,
                // so an end before a start is not detected in this method.
                electronicInvoiceDto.InvoicePeriodStartDate = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAE02");
                electronicInvoiceDto.InvoicePeriodStartTime = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAE03");
                electronicInvoiceDto.InvoicePeriodEndDate = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAE04");
                electronicInvoiceDto.InvoicePeriodEndTime = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAE05");
                // The three CBF keys are read as parallel lists. Position i in
                // DiscrepancyResponseReferenceID is meant to go with position i in the
                // response-code and description lists. This code does not check that the three
                // lists have equal length.
                electronicInvoiceDto.DiscrepancyResponseReferenceID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "CBF02");
                electronicInvoiceDto.DiscrepancyResponseResponseCode = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "CBF03");
                electronicInvoiceDto.DiscrepancyResponseDescription = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "CBF04");
                // The order reference is a single pair of strings (FAF02 and FAF03), unlike the
                // billing and document references below, which are read as lists.
                electronicInvoiceDto.OrderReferenceID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAF02");
                electronicInvoiceDto.OrderReferenceIssueDate = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAF03");
                // Credit-note billing references are read as four parallel lists from FBH03 to
                // FBH06. Entry i of each list describes the same referenced document only if the
                // source dictionary built them in the same order.
                electronicInvoiceDto.BillingReferenceCreditNoteID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBH03");
                electronicInvoiceDto.BillingReferenceCreditNoteUUID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBH04");
                electronicInvoiceDto.BillingReferenceCreditNoteSchemeName = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBH05");
                electronicInvoiceDto.BillingReferenceCreditNoteIssueDate = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBH06");
                // Debit-note billing references use the same four-list layout as the credit-note
                // block, but under FBI03 to FBI06.
                electronicInvoiceDto.BillingReferenceDebitNoteID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBI03");
                electronicInvoiceDto.BillingReferenceDebitNoteUUID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBI04");
                electronicInvoiceDto.BillingReferenceDebitNoteSchemeName = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBI05");
                electronicInvoiceDto.BillingReferenceDebitNoteIssueDate = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBI06");
                // The invoice billing references fill three lists, from FBG03, FBG04 and FBG06.
                // Unlike the credit- and debit-note blocks above, no SchemeName property is set
                // for this group.
                electronicInvoiceDto.BillingReferenceInvoiceID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBG03");
                electronicInvoiceDto.BillingReferenceInvoiceUUID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBG04");
                electronicInvoiceDto.BillingReferenceInvoiceIssueDate = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBG06");
                // Despatch and receipt document references are each read as an ID list and an
                // issue-date list, under FAG and FAH respectively. The lists are parallel by
                // position.
                electronicInvoiceDto.DespatchDocumentReferenceID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAG02");
                electronicInvoiceDto.DespatchDocumentReferenceIssueDate = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAG03");
                electronicInvoiceDto.ReceiptDocumentReferenceID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAH02");
                electronicInvoiceDto.ReceiptDocumentReferenceIssueDate = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAH03");
                // The additional document references take their ID from FAI02, their issue date
                // from FAI05 and their type code from FAI06, all as parallel lists.
                electronicInvoiceDto.AdditionalDocumentReferenceID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAI02");
                electronicInvoiceDto.AdditionalDocumentReferenceIssueDate = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAI05");
                electronicInvoiceDto.AdditionalDocumentReferenceDocumentTypeCode = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAI06");
                // Start of the properties prefixed S, read from the FAJ codes. Most are single
                // strings. FAJ98 and FAJ99 sit between FAJ02 and FAJ04 in this sequence, which
                // shows that the property order here follows the DTO layout rather than the
                // numeric order of the keys.
                electronicInvoiceDto.SAdditionalAccountID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ02");
                electronicInvoiceDto.SAccountingCostCode = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ98");
                electronicInvoiceDto.SCustomerAssignedAccountID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ99");
                electronicInvoiceDto.SIndustryClasificationCode = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ04");
                electronicInvoiceDto.SPartyName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ06");
                // Address fields of the S group. FAJ73 (postal zone) is read between FAJ10 and
                // FAJ11, again out of numeric key order. Only the pairing of key and property
                // matters to the result; the order matters only for which fields are still set
                // after a failure.
                electronicInvoiceDto.SPLAddressID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ09");
                electronicInvoiceDto.SPLAddressCityName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ10");
                electronicInvoiceDto.SPLAddressPostalZone = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ73");
                electronicInvoiceDto.SPLAddressCountrySubentity = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ11");
                electronicInvoiceDto.SPLAddressCountrySubentityCode = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ12");

                // SPLAAdressLineLine is read with the list extractor, so it can carry several
                // address lines. The matching customer property CPLAdressLineLine (FAK14) further
                // down is read with the string extractor instead. The two DTO properties therefore
                // have different shapes, and code that consumes both has to handle each one
                // accordingly.
                electronicInvoiceDto.SPLAAdressLineLine = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAJ14");
                // Country code, country name and name language ID for the S address, each read as
                // one string from FAJ16 to FAJ18.
                electronicInvoiceDto.SPLACountryIdentificationCode = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ16");
                electronicInvoiceDto.SPLACountryName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ17");
                electronicInvoiceDto.SPLACNameLanguageID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ18");
                // Properties prefixed STS. FAJ24 and FAJ25 are read before FAJ21 even though the
                // properties share a root. The assignment order has no effect on the values unless
                // an extractor throws part-way through the block.
                electronicInvoiceDto.STSRegistrationName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ20");
                electronicInvoiceDto.STSCompanyIDShemeID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ24");
                electronicInvoiceDto.STSCompanyIDSchemeName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ25");
                electronicInvoiceDto.STSCompanyID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ21");
                electronicInvoiceDto.STSTaxLevelCode = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ26");
                // Address fields under the STS prefix, read from FAJ29 to FAJ38, with FAJ67
                // inserted for the postal zone. All of them are single strings, including
                // STSPLAdressLine, which differs from the list used for SPLAAdressLineLine above.
                electronicInvoiceDto.STSPLID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ29");
                electronicInvoiceDto.STSPLCityName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ30");
                electronicInvoiceDto.STSPLPostalZone = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ67");
                electronicInvoiceDto.STSPLCountrySubentity = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ31");
                electronicInvoiceDto.STSPLCountrySubentityCode = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ32");
                electronicInvoiceDto.STSPLAdressLine = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ34");
                electronicInvoiceDto.STSPLCountryCode = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ36");
                electronicInvoiceDto.STSPLCountryName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ37");
                electronicInvoiceDto.STSPLCountryNameLanguageID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ38");
                // STSTSID and STSTSName are read as strings from FAJ40 and FAJ41.
                electronicInvoiceDto.STSTSID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ40");
                electronicInvoiceDto.STSTSName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ41");
                // SRegistrationName (FAJ43) is a single string here. The corresponding customer
                // property CRegistrationName (FAK43) is read as a list further down, so the two
                // DTO properties do not share a type.
                electronicInvoiceDto.SRegistrationName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ43");
                // Company-ID and registration-scheme values under the SPLE prefix, read as single
                // strings from FAJ44 to FAJ51.
                electronicInvoiceDto.SPLECompanyIDShemeID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ47");
                electronicInvoiceDto.SPLECompanyIDSchemeName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ48");
                electronicInvoiceDto.SPLECompanyID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ44");
                electronicInvoiceDto.SPLECorporateRegistrationSchemeID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ50");
                electronicInvoiceDto.SPLECorporateRegistrationSchemeName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ51");
                // Every SPLESP property is read with the list extractor, from FAJ53 to FAJ66. The
                // eight lists are parallel, so entry i of each one belongs to the same
                // participant, provided the source built them that way. Nothing here checks that
                // they have the same length.
                electronicInvoiceDto.SPLESPPartecipationPercent = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAJ53");
                electronicInvoiceDto.SPLESPRegistrationName = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAJ56");
                electronicInvoiceDto.SPLESPCompanyID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAJ57");
                electronicInvoiceDto.SPLESPCompanyIDSchemeID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAJ60");
                electronicInvoiceDto.SPLESPCompanyIDSchemeName = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAJ61");
                electronicInvoiceDto.SPLESPTaxLevelCode = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAJ62");
                electronicInvoiceDto.SPLESPTaxSchemeID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAJ65");
                electronicInvoiceDto.SPLESPTaxSchemeName = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAJ66");
                // SPLECRSName comes from FAJ68. The four SPC contact strings that follow come from
                // FAJ69 to FAJ72.
                electronicInvoiceDto.SPLECRSName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ68");
                electronicInvoiceDto.SPCTelephone = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ69");
                electronicInvoiceDto.SPCTelefax = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ70");
                electronicInvoiceDto.SPCElectronicMail = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ71");
                electronicInvoiceDto.SPCNote = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAJ72");
                // Start of the properties prefixed C, read from the FAK codes. The party
                // identification is read from FAK62 to FAK64, which are higher numbers than the
                // address keys read after them.
                electronicInvoiceDto.CAdditionalAccountID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK02");
                electronicInvoiceDto.CPartyIdentificationID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK62");
                electronicInvoiceDto.CPartyIdentificationSchemeName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK63");
                electronicInvoiceDto.CPartyIdentificationSchemeID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK64");
                electronicInvoiceDto.CPartyName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK06");
                // Address strings of the C group. FAK57 supplies the postal zone between FAK10 and
                // FAK11, in the same pattern as the S group uses FAJ73.
                electronicInvoiceDto.CPLAddressID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK09");
                electronicInvoiceDto.CPLAddressCityName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK10");
                electronicInvoiceDto.CPLAddressPostalZone = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK57");
                electronicInvoiceDto.CPLAddressCountrySubentity = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK11");
                electronicInvoiceDto.CPLAddressCountrySubentityCode = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK12");
                // Read as a single string through the string extractor, unlike SPLAAdressLineLine
                // (FAJ14), which is read through the list extractor.
                electronicInvoiceDto.CPLAdressLineLine = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK14");
                electronicInvoiceDto.CPLACountryIdentificationCode = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK16");
                electronicInvoiceDto.CPLACountryName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK17");
                electronicInvoiceDto.CPLACNameLanguageID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK18");
                // Properties prefixed CTS, mirroring the STS block above with FAK codes that have
                // the same numeric suffixes. Keys FAK24 and FAK25 come before FAK21 here too.
                electronicInvoiceDto.CTSRegistrationName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK20");
                electronicInvoiceDto.CTSCompanyIDShemeID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK24");
                electronicInvoiceDto.CTSCompanyIDSchemeName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK25");
                electronicInvoiceDto.CTSCompanyID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK21");
                electronicInvoiceDto.CTSTaxLevelCode = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK26");
                // Address strings under the CTS prefix, from FAK29 to FAK38, with FAK58 supplying
                // the postal zone.
                electronicInvoiceDto.CTSPLID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK29");
                electronicInvoiceDto.CTSPLCityName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK30");
                electronicInvoiceDto.CTSPLPostalZone = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK58");
                electronicInvoiceDto.CTSPLCountrySubentity = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK31");
                electronicInvoiceDto.CTSPLCountrySubentityCode = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK32");
                electronicInvoiceDto.CTSPLAdressLine = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK34");
                electronicInvoiceDto.CTSPLCountryCode = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK36");
                electronicInvoiceDto.CTSPLCountryName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK37");
                electronicInvoiceDto.CTSPLCountryNameLanguageID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK38");
                electronicInvoiceDto.CTSTSID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK40");
                electronicInvoiceDto.CTSTSName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK41");
                // From here to FAK60 the CPLE properties use the list extractor. The matching SPLE
                // properties of the S group use the string extractor. Code that reads both groups
                // must treat these as lists, even for an invoice that has a single customer.
                electronicInvoiceDto.CRegistrationName = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAK43");
                electronicInvoiceDto.CPLECompanyIDShemeID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAK47");
                electronicInvoiceDto.CPLECompanyIDSchemeName = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAK48");
                electronicInvoiceDto.CPLECompanyID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAK44");
                electronicInvoiceDto.CPLECorporateRegistrationSchemeName = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAK50");
                electronicInvoiceDto.CPLEPartecipationPercent = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAK60");
                // CPLECRSName goes back to a single string. The CPC contact fields from FAK53 to
                // FAK56 are also single strings.
                electronicInvoiceDto.CPLECRSName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK52");
                electronicInvoiceDto.CPCTelephone = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK53");
                electronicInvoiceDto.CPCTelefax = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK54");
                electronicInvoiceDto.CPCElectronicMail = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK55");
                electronicInvoiceDto.CPCNote = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK56");
                // CPPersonFirstName is read from FAK59, which lies between the contact keys and
                // FAK60 in numbering but is assigned last in the C group.
                electronicInvoiceDto.CPPersonFirstName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAK59");
                // Three TRP party-identification strings. FAL07 is read into the scheme ID before
                // FAL06 is read into the scheme name.
                electronicInvoiceDto.TRPPartyIdentificationID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAL03");
                electronicInvoiceDto.TRPPartyIdentificationSchemeID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAL07");
                electronicInvoiceDto.TRPPartyIdentificationSchemeName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAL06");
                // Delivery date, time and address, from the FAM codes. Each is a single string, so
                // this method maps only one delivery per invoice. FAM68 supplies the postal zone
                // out of numeric order.
                electronicInvoiceDto.ActualDeliveryDate = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM02");
                electronicInvoiceDto.ActualDeliveryTime = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM03");
                electronicInvoiceDto.DeliveryID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM05");
                electronicInvoiceDto.DeliveryCityName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM06");
                electronicInvoiceDto.DeliveryPostalZone = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM68");
                electronicInvoiceDto.DeliveryCountrySubentity = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM07");
                electronicInvoiceDto.DeliveryCountrySubentityCode = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM08");
                electronicInvoiceDto.DeliveryAdressLine = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM10");
                electronicInvoiceDto.DeliveryCountryCode = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM12");
                electronicInvoiceDto.DeliveryCountryName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM13");
                electronicInvoiceDto.DeliveryCountryNameLanguageID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM14");
                // Delivery party name and its address, read from FAM17 to FAM29, with FAM69
                // supplying the postal zone.
                electronicInvoiceDto.DeliveryPartyName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM17");
                electronicInvoiceDto.DeliveryPartyID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM20");
                electronicInvoiceDto.DeliveryPartyCityName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM21");
                electronicInvoiceDto.DeliveryPartyPostalZone = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM69");
                electronicInvoiceDto.DeliveryPartyCountrySubentity = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM22");
                electronicInvoiceDto.DeliveryPartyCountrySubentityCode = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM23");
                electronicInvoiceDto.DeliveryPartyAdressLine = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM25");
                electronicInvoiceDto.DeliveryPartyCountryCode = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM27");
                electronicInvoiceDto.DeliveryPartyCountryName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM28");
                electronicInvoiceDto.DeliveryPartyCountryLanguageID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM29");
                // Properties prefixed DPTS. FAM35 and FAM36 are read before FAM32, following the
                // same property-first ordering used for the STS and CTS groups. FAM70 supplies the
                // postal zone of this address.
                electronicInvoiceDto.DPTSRegistrationName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM31");
                electronicInvoiceDto.DPTSCompanyIDSchemeID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM35");
                electronicInvoiceDto.DPTSCompanyIDSchemeName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM36");
                electronicInvoiceDto.DPTSCompanyID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM32");
                electronicInvoiceDto.DPTSTaxLevelCode = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM37");
                electronicInvoiceDto.DPTSRegistrationAddressID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM40");
                electronicInvoiceDto.DPTSRegistrationAddressCityName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM41");
                electronicInvoiceDto.DPTSRegistrationAddressPostalZone = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM70");
                electronicInvoiceDto.DPTSRegistrationAddressCountrySubentity = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM42");
                electronicInvoiceDto.DPTSRegistrationAddressCountrySubentityCode = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM43");
                electronicInvoiceDto.DPTSRegistrationAddressAdressLine = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM45");
                electronicInvoiceDto.DPTSRegistrationAddressCountryCode = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM47");
                electronicInvoiceDto.DPTSRegistrationAddressCountryName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM48");
                electronicInvoiceDto.DPTSRegistrationAddressCountryLanguageID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM49");
                // DPTSID and DPTSName are single strings read from FAM51 and FAM52.
                electronicInvoiceDto.DPTSID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM51");
                electronicInvoiceDto.DPTSName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM52");
                // Properties prefixed DPPLE, from FAM54 to FAM59. The last line in this run,
                // DPLECorporateRegistrationSchemeName (FAM61), uses the shorter DPLE prefix, so a
                // search for DPPLE will not find it.
                electronicInvoiceDto.DPPLERegistrationName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM54");
                electronicInvoiceDto.DPPLECompanyIDSchemeID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM58");
                electronicInvoiceDto.DPPLECompanyIDSchemeName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM59");
                electronicInvoiceDto.DPPLECompanyID = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM55");
                electronicInvoiceDto.DPLECorporateRegistrationSchemeName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM61");
                // Delivery contact strings from FAM63 to FAM67. This is the last use of the FAM
                // keys in the method.
                electronicInvoiceDto.DeliveryContactName = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM63");
                electronicInvoiceDto.DeliveryContactTelephone = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM64");
                electronicInvoiceDto.DeliveryContactTelefax = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM65");
                electronicInvoiceDto.DeliveryContactElectronicMail = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM66");
                electronicInvoiceDto.DeliveryContactNote = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAM67");
                // Delivery terms are read as four parallel lists from FBC02 to FBC05. The first
                // property is spelled DeliveryTermnsID, and any code that refers to it must use
                // that exact spelling.
                electronicInvoiceDto.DeliveryTermnsID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBC02");
                electronicInvoiceDto.DeliveryTermsSpecialTerms = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBC03");
                electronicInvoiceDto.DeliveryTermsLossRiskResponsibilityCode = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBC04");
                electronicInvoiceDto.DeliveryTermsLossRisk = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBC05");
                // Payment means are read as four parallel lists from FAN02 to FAN05. Entry i of
                // each list belongs to the same payment means only if the source keeps the same
                // order across all four keys.
                electronicInvoiceDto.PaymentMeansID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAN02");
                electronicInvoiceDto.PaymentMeansCode = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAN03");
                electronicInvoiceDto.PaymentMeansDueDate = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAN04");
                electronicInvoiceDto.PaymentMeansPaymentID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAN05");
                // Prepaid payments are read as six parallel lists from FBD02 to FBD08. FBD04 is
                // not read by this method.
                electronicInvoiceDto.PrepaidPaymentID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBD02");
                electronicInvoiceDto.PrepaidPaymentPaidAmount = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBD03");
                electronicInvoiceDto.PrepaidPaymentReceivedDate = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBD05");
                electronicInvoiceDto.PrepaidPaymentPaidDate = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBD06");
                electronicInvoiceDto.PrepaidPaymentPaidTime = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBD07");
                electronicInvoiceDto.PrepaidPaymentInstructionID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBD08");
                // Document-level allowances and charges are read as seven parallel lists from
                // FAQ02 to FAQ09. Amounts, factors and the indicator all stay strings inside those
                // lists; nothing here converts them to numbers or checks that the amount equals
                // the base amount times the factor.
                electronicInvoiceDto.AllowanceChargeID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAQ02");
                electronicInvoiceDto.AllowanceChargeIndicator = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAQ03");
                electronicInvoiceDto.AllowanceChargeReasonCode = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAQ04");
                electronicInvoiceDto.AllowanceChargeReason = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAQ05");
                electronicInvoiceDto.AllowanceChargeMultiplierFactorNumeric = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAQ06");
                electronicInvoiceDto.AllowanceChargeAmountValue = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAQ07");
                electronicInvoiceDto.AllowanceChargeBaseAmountValue = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAQ09");
                // Two single-string PER values come from FAR06 and FAR07. The four PAER values
                // come from FGB02 to FGB07.
                electronicInvoiceDto.PERCalculationRate = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAR06");
                electronicInvoiceDto.PERDate = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAR07");
                electronicInvoiceDto.PAERSourceCurrencyCode = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FGB02");
                electronicInvoiceDto.PAERTargetCurrencyCode = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FGB04");
                electronicInvoiceDto.PAERCalculationRate = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FGB06");
                electronicInvoiceDto.PAERDate = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FGB07");
                // Properties prefixed TT, all read as flat lists from the FAS codes. FAS18
                // (TTRoundingAmountValue) is read second, ahead of FAS05. The TTTS lists that
                // follow are parallel by position to one another.
                electronicInvoiceDto.TTTaxAmountValue = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAS02");
                electronicInvoiceDto.TTRoundingAmountValue = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAS18");
                electronicInvoiceDto.TTTSTaxableAmountValue = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAS05");
                electronicInvoiceDto.TTTSTaxAmountValue = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAS07");
                electronicInvoiceDto.TTTSPercent = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAS14");
                electronicInvoiceDto.TTTSTaxSchemeID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAS16");
                electronicInvoiceDto.TTTSTaxSchemeName = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAS17");
                electronicInvoiceDto.TTTSBaseUnitMeasureValue = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAS09");
                electronicInvoiceDto.TTTSBaseUnitMeasureID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAS10");
                electronicInvoiceDto.TTTSPerUnitAmountValue = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAS11");
                // Properties prefixed WTT, also flat lists, from FAT02 to FAT13. WTTSPercent drops
                // one T from the prefix used by its neighbours.
                electronicInvoiceDto.WTTTaxAmountValue = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAT02");
                electronicInvoiceDto.WTTTSTaxableAmountValue = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAT05");
                electronicInvoiceDto.WTTTSTaxAmountValue = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAT07");
                electronicInvoiceDto.WTTSPercent = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAT10");
                electronicInvoiceDto.WTTTSTaxSchemeID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAT12");
                electronicInvoiceDto.WTTTSTaxSchemeName = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAT13");
                // Monetary totals are read as single strings from FAU02 to FAU16, stepping by two.
                // Nothing in this method recomputes them from the line or tax lists, so any
                // mismatch between the totals and the line data passes through unchanged. The
                // first property is spelled LineExtensionAmountVale.
                electronicInvoiceDto.LineExtensionAmountVale = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAU02");
                electronicInvoiceDto.TaxExclusiveAmountValue = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAU04");
                electronicInvoiceDto.TaxInclusiveAmountValue = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAU06");
                electronicInvoiceDto.AllowanceTotalAmountValue = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAU08");
                electronicInvoiceDto.ChargeTotalAmountValue = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAU10");
                electronicInvoiceDto.PrePaidAmountValue = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAU12");
                electronicInvoiceDto.PayableAmountValue = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAU14");
                electronicInvoiceDto.PayableRoundingAmount = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "FAU16");
                // Invoice-line properties start here. Flat lists (one entry per line) are used for
                // the line ID, the scheme, quantity, unit code and extension amount. A line's
                // position in InvoiceLineID is the index that links it to the same position in
                // every other IL list.
                electronicInvoiceDto.InvoiceLineID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAV02");
                electronicInvoiceDto.InvoiceLineSchemeID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAV08");
                // ILNote uses the nested-list extractor, which allows several notes per line. The
                // outer index must match the line index used by InvoiceLineID.
                electronicInvoiceDto.ILNote = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FAV03");
                // FAV05 (unit code) is read before FAV04 (quantity value). Both are flat lists
                // indexed by line.
                electronicInvoiceDto.ILInvoicedQuantityUnitCode = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAV05");
                electronicInvoiceDto.ILInvoicedQuantityValue = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAV04");
                electronicInvoiceDto.ILLineExtensionAmountValue = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAV06");
                // Alternative-condition price and type code, read as flat lists from FAW03 and
                // FAW05.
                electronicInvoiceDto.ILAlternativeConditionPricePriceAmount = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAW03");
                electronicInvoiceDto.ILAlternativeConditionPriceTypeCode = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAW05");
                // Line invoice periods, read as flat lists from FFC02 to FFC04. Each one is
                // indexed by line in the same way as InvoiceLineID.
                electronicInvoiceDto.ILInvoicePeriodStartDate = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FFC02");
                electronicInvoiceDto.ILInvoicePeriodDescriptionCode = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FFC03");
                electronicInvoiceDto.ILInvoicePeriodDescription = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FFC04");
                // Line-level allowances and charges use the nested-list extractor from FBE02 to
                // FBE08. Each line can hold several entries. For line i and entry j, the j-th item
                // of the i-th inner list in each of the six properties describes the same
                // allowance or charge.
                electronicInvoiceDto.ILAllowanceChargeID = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FBE02");
                electronicInvoiceDto.ILAllowanceChargeIndicator = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FBE03");
                electronicInvoiceDto.ILAllowanceChargeReason = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FBE04");
                electronicInvoiceDto.ILAllowanceChargeMultiplierFactorNumeric = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FBE05");
                electronicInvoiceDto.ILAllowanceChargeAmountValue = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FBE06");
                electronicInvoiceDto.ILAllowanceChargeBaseAmountValue = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FBE08");
                // Line taxes use the nested-list extractor from FAX02 to FAX18, so a line can
                // carry several tax entries. FAX18 (ILRoundingAmount) is read second, as FAS18 was
                // for the document-level taxes. ILSPercent is spelled without the T used by its
                // neighbours.
                electronicInvoiceDto.ILTaxAmountValue = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FAX02");
                electronicInvoiceDto.ILRoundingAmount = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FAX18");
                electronicInvoiceDto.ILTSTaxableAmountValue = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FAX05");
                electronicInvoiceDto.ILTSTaxAmountValue = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FAX07");
                electronicInvoiceDto.ILTSBaseUnitMeasure = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FAX09");
                electronicInvoiceDto.ILTSunitCode = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FAX10");
                electronicInvoiceDto.ILTSPerUnitAmount = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FAX11");
                electronicInvoiceDto.ILSPercent = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FAX14");
                electronicInvoiceDto.ILTSTaxSchemeID = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FAX16");
                electronicInvoiceDto.ILTSTaxSchemeName = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FAX17");
                // Line withholding taxes use the nested-list extractor from FAY02 to FAY13. They
                // follow the same outer-index-per-line, inner-index-per-entry layout as the line
                // taxes above.
                electronicInvoiceDto.ILWTTTaxAmountValue = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FAY02");
                electronicInvoiceDto.ILWTTTSTaxableAmountValue = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FAY05");
                electronicInvoiceDto.ILWTTTSTaxAmountValue = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FAY07");
                electronicInvoiceDto.ILWTTSPercent = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FAY10");
                electronicInvoiceDto.ILWTTTSTaxSchemeID = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FAY12");
                electronicInvoiceDto.ILWTTTSTaxSchemeName = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FAY13");
                // Item description, brand name and model name use the nested-list extractor, so
                // each line may have several of each. ILItemPackSizeNumeric, read between them,
                // uses the flat list extractor, so it holds one value per line.
                electronicInvoiceDto.ILItemDescription = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FAZ02");
                electronicInvoiceDto.ILItemPackSizeNumeric = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAZ03");
                electronicInvoiceDto.ILItemBrandName = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FAZ04");
                electronicInvoiceDto.ILItemModelName = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FAZ05");
                // Seller item identifiers are read as flat lists from FAZ07 and FAZ08, one value
                // per line.
                electronicInvoiceDto.ILItemSellersItemIdentificationID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAZ07");
                electronicInvoiceDto.ILItemSellersItemIdentificationExtendedID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAZ08");
                // Standard item identification is read as flat lists. The keys are not in property
                // order: FAZ13 fills SchemeName, FAZ12 fills SchemeID, FAZ14 fills SchemeAgencyID
                // and FAZ11 fills SchemeAgencyName. Swapping two of these literals would still
                // compile and would silently move values between properties.
                electronicInvoiceDto.ILItemStandardItemIdentificationID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAZ10");
                electronicInvoiceDto.ILItemStandardItemIdentificationSchemeName = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAZ13");
                electronicInvoiceDto.ILItemStandardItemIdentificationSchemeID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAZ12");
                electronicInvoiceDto.ILItemStandardItemIdentificationSchemeAgencyID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAZ14");
                electronicInvoiceDto.ILItemStandardItemIdentificationSchemeAgencyName = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FAZ11");
                // Properties prefixed ILIAIP use the nested-list extractor from FBF02 to FBF05, so
                // each line may have several name/value pairs. Entry j of ILIAIPName is paired
                // with entry j of ILIAIPValue within the same line.
                electronicInvoiceDto.ILIAIPName = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FBF02");
                electronicInvoiceDto.ILIAIPValue = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FBF03");
                electronicInvoiceDto.ILIAIPValueQuantity = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FBF04");
                electronicInvoiceDto.ILIAIPUnitCode = ProcesarDiccionarios.ExtractListOfListValueFromDictionaty(dataDictionary, "FBF05");
                // ICPP values are flat lists: FBA07 goes to SchemeID, FBA08 to SchemeName and
                // FBA05 to Value.
                electronicInvoiceDto.ILItemICPPSchemeID = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBA07");
                electronicInvoiceDto.ILItemICPPSchemeName = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBA08");
                electronicInvoiceDto.ILItemICPPValue = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBA05");
                // Line price values are flat lists. FBB05 (unit code) is read before FBB04
                // (quantity value), the same order used for FAV05 and FAV04.
                electronicInvoiceDto.ILPriceAmountValue = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBB02");
                electronicInvoiceDto.ILBaseQuantityUnitCode = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBB05");
                electronicInvoiceDto.ILBaseQuantityValue = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "FBB04");
                // The SS-prefixed keys are copied into properties with identical names. SSA01 to
                // SSA04, SSB02 and SSB04 are single strings. SSA keys have no other use in this
                // method.
                electronicInvoiceDto.SSA01 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSA01");
                electronicInvoiceDto.SSA02 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSA02");
                electronicInvoiceDto.SSA03 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSA03");
                electronicInvoiceDto.SSA04 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSA04");
                electronicInvoiceDto.SSB02 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSB02");
                electronicInvoiceDto.SSB04 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSB04");
                // From SSB05 to SSB50, each SSB key is read with the list extractor. Since
                // property and key names are identical here, a new SSB field only needs a DTO
                // property and one line in this run, using the same helper as its neighbours.
                electronicInvoiceDto.SSB05 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB05");
                electronicInvoiceDto.SSB06 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB06");
                electronicInvoiceDto.SSB07 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB07");
                electronicInvoiceDto.SSB08 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB08");
                electronicInvoiceDto.SSB09 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB09");
                electronicInvoiceDto.SSB10 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB10");
                electronicInvoiceDto.SSB11 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB11");
                electronicInvoiceDto.SSB12 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB12");
                electronicInvoiceDto.SSB13 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB13");
                electronicInvoiceDto.SSB14 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB14");
                electronicInvoiceDto.SSB15 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB15");
                electronicInvoiceDto.SSB16 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB16");
                electronicInvoiceDto.SSB17 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB17");
                electronicInvoiceDto.SSB18 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB18");
                electronicInvoiceDto.SSB19 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB19");
                electronicInvoiceDto.SSB20 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB20");
                electronicInvoiceDto.SSB21 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB21");
                electronicInvoiceDto.SSB22 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB22");
                electronicInvoiceDto.SSB23 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB23");
                // SSB50 is assigned between SSB23 and SSB24. The position affects only which SSB
                // values are still set if an extractor throws part-way through this block; the
                // values themselves do not depend on it.
                electronicInvoiceDto.SSB50 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB50");
                electronicInvoiceDto.SSB24 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB24");
                electronicInvoiceDto.SSB25 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB25");
                electronicInvoiceDto.SSB26 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB26");
                electronicInvoiceDto.SSB27 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB27");
                electronicInvoiceDto.SSB28 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB28");
                electronicInvoiceDto.SSB29 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB29");
                electronicInvoiceDto.SSB30 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB30");
                electronicInvoiceDto.SSB31 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB31");
                electronicInvoiceDto.SSB32 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB32");
                electronicInvoiceDto.SSB33 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB33");
                electronicInvoiceDto.SSB34 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB34");
                electronicInvoiceDto.SSB35 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB35");
                electronicInvoiceDto.SSB36 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB36");
                electronicInvoiceDto.SSB37 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB37");
                electronicInvoiceDto.SSB38 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB38");
                electronicInvoiceDto.SSB39 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB39");
                electronicInvoiceDto.SSB40 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB40");
                electronicInvoiceDto.SSB41 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB41");
                electronicInvoiceDto.SSB42 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB42");
                electronicInvoiceDto.SSB43 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB43");
                electronicInvoiceDto.SSB44 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB44");
                electronicInvoiceDto.SSB45 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB45");
                electronicInvoiceDto.SSB46 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB46");
                electronicInvoiceDto.SSB47 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB47");
                electronicInvoiceDto.SSB48 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB48");
                electronicInvoiceDto.SSB49 = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "SSB49");
                // SSC01 to SSC10 are read as single strings into properties with the same names.
                electronicInvoiceDto.SSC01 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSC01");
                electronicInvoiceDto.SSC02 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSC02");
                electronicInvoiceDto.SSC03 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSC03");
                electronicInvoiceDto.SSC04 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSC04");
                electronicInvoiceDto.SSC05 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSC05");
                electronicInvoiceDto.SSC06 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSC06");
                electronicInvoiceDto.SSC07 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSC07");
                electronicInvoiceDto.SSC08 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSC08");
                electronicInvoiceDto.SSC09 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSC09");
                electronicInvoiceDto.SSC10 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSC10");
                // SSD01 to SSD16 are read as single strings into properties with the same names.
                electronicInvoiceDto.SSD01 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSD01");
                electronicInvoiceDto.SSD02 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSD02");
                electronicInvoiceDto.SSD03 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSD03");
                electronicInvoiceDto.SSD04 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSD04");
                electronicInvoiceDto.SSD05 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSD05");
                electronicInvoiceDto.SSD06 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSD06");
                electronicInvoiceDto.SSD07 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSD07");
                electronicInvoiceDto.SSD08 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSD08");
                electronicInvoiceDto.SSD09 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSD09");
                electronicInvoiceDto.SSD10 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSD10");
                electronicInvoiceDto.SSD11 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSD11");
                electronicInvoiceDto.SSD12 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSD12");
                electronicInvoiceDto.SSD13 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSD13");
                electronicInvoiceDto.SSD14 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSD14");
                electronicInvoiceDto.SSD15 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSD15");
                electronicInvoiceDto.SSD16 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSD16");
                // SSE01 to SSE06 are read as single strings into properties with the same names.
                electronicInvoiceDto.SSE01 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSE01");
                electronicInvoiceDto.SSE02 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSE02");
                electronicInvoiceDto.SSE03 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSE03");
                electronicInvoiceDto.SSE04 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSE04");
                electronicInvoiceDto.SSE05 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSE05");
                electronicInvoiceDto.SSE06 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSE06");
                // SSF01 and SSF02 are the last assignments in the try block. Once they complete
                // without an exception, every property this method sets has been filled.
                electronicInvoiceDto.SSF01 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSF01");
                electronicInvoiceDto.SSF02 = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "SSF02");
            }
            catch (Exception ex)
            {
                // Any exception from an extractor, including one caused by a null dictionary or a
                // value of an unexpected type, ends up here. The error is recorded and not
                // rethrown, so the caller continues with the DTO returned below.
                ProcesarEventos newEvent = new ProcesarEventos();
                // The event is logged under RutaPrincipal.EventoFacturaElectronica, with the
                // document index followed by "_ _ _ _" as the identifier and with the exception
                // message and stack trace. For example, an index of "F100" produces the label
                // "F100_ _ _ _". The remaining arguments are empty strings.
                newEvent.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", documentoIndiceAProcesar + "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }
            // Reached both after success and after a caught exception. On failure the object
            // carries only the properties assigned before the failing line.
            return electronicInvoiceDto;
        }

        /// <summary>
        /// Builds the payroll DTO from NIE-coded keys with the same string and list extractors as
        /// the invoice method; the nested-list extractor is not used here. The DTO is created
        /// inside the try block and the successful return is also inside it, so any failure makes
        /// the method return null rather than a partial object. Callers must check for null before
        /// use, unlike with GenerateFevpDto.
        /// </summary>
        public static ElectronicNominaXmlDto GenerateNominaDto(this Dictionary<string, object> dataDictionary)
        {
            // Read before the try block for the same reason as in GenerateFevpDto: it labels a
            // logged failure. A null value turns the label into "_ _ _ _".
            string documentoIndiceAProcesar = GuardarEventosProcesamiento.DocumentoIndiceAProcesar;

            // All payroll assignments share this one try block. The first extractor call that
            // throws discards every value already read, because the DTO instance is dropped and
            // null is returned below.
            try
            {
                // Declared inside the try, so it is out of scope in the catch and no partial DTO
                // can reach the caller.
                var electronicNominaXmlDto = new ElectronicNominaXmlDto();
                // Novedad and CUNENov come from NIE199 and NIE204, which are numbered well above
                // the period keys read after them. The order of these lines follows the DTO rather
                // than the key numbers.
                electronicNominaXmlDto.Novedad = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE199");
                electronicNominaXmlDto.CUNENov = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE204");
                // Period dates and worked time are read as single strings from NIE002 to NIE008.
                // NIE007 is not read by this method.
                electronicNominaXmlDto.PeriodoFechaIngreso = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE002");
                electronicNominaXmlDto.PeriodoFechaRetiro = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE003");
                electronicNominaXmlDto.PeriodoFechaLiquidacionInicio = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE004");
                electronicNominaXmlDto.PeriodoFechaLiquidacionFin = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE005");
                electronicNominaXmlDto.PeriodoTiempoLaborado = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE006");
                electronicNominaXmlDto.PeriodoFechaGen = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE008");
                // Properties prefixed NSX, read as single strings from NIE009 to NIE012. The
                // method does not check that NSXNumero is the prefix joined to the consecutive
                // number.
                electronicNominaXmlDto.NSXCodigoTrabajador = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE009");
                electronicNominaXmlDto.NSXPrefijo = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE010");
                electronicNominaXmlDto.NSXConsecutivo = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE011");
                electronicNominaXmlDto.NSXNumero = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE012");
                // Generation location and language, from NIE013 to NIE016. CodigoQR and Ambiente
                // follow, from NIE021 and NIE023.
                electronicNominaXmlDto.Pais = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE013");
                electronicNominaXmlDto.DepartamentoEstado = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE014");
                electronicNominaXmlDto.MunicipioCiudad = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE015");
                electronicNominaXmlDto.Idioma = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE016");
                electronicNominaXmlDto.CodigoQR = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE021");
                electronicNominaXmlDto.Ambiente = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE023");
                // TipoXML comes from NIE202, placed between NIE023 and NIE024.
                electronicNominaXmlDto.TipoXML = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE202");
                // CUNE and EncripCUNE are read as separate strings. This method does not compute
                // or compare either value.
                electronicNominaXmlDto.CUNE = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE024");
                electronicNominaXmlDto.EncripCUNE = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE025");
                // Generation date and time, payroll period and currency, all single strings. TRM
                // comes from NIE200 and is stored as a string without any numeric conversion.
                electronicNominaXmlDto.FechaGen = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE026");
                electronicNominaXmlDto.HoraGen = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE027");
                electronicNominaXmlDto.PeriodoNomina = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE029");
                electronicNominaXmlDto.TipoMoneda = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE030");
                electronicNominaXmlDto.TRM = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE200");
                // Notas is read with the list extractor and can carry several notes, unlike the
                // single-string fields around it.
                electronicNominaXmlDto.Notas = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE031");
                // Employer fields prefixed E. ERazonSocial is NIE032, and the four name parts come
                // from NIE210 to NIE213 before ENIT (NIE033). The name parts are stored separately
                // and are not combined with ERazonSocial here.
                electronicNominaXmlDto.ERazonSocial = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE032");
                electronicNominaXmlDto.EPrimerApellido = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE210");
                electronicNominaXmlDto.ESegundoApellido = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE211");
                electronicNominaXmlDto.EPrimerNombre = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE212");
                electronicNominaXmlDto.EOtrosNombres = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE213");
                electronicNominaXmlDto.ENIT = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE033");
                electronicNominaXmlDto.EDV = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE034");
                electronicNominaXmlDto.EPais = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE035");
                electronicNominaXmlDto.EDepartamentoEstado = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE036");
                electronicNominaXmlDto.EMunicipioCiudad = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE037");
                electronicNominaXmlDto.EDireccion = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE038");
                // Worker fields prefixed T, read as single strings from NIE041 to NIE063. Keys
                // NIE054, NIE055 and NIE057 to NIE060 are not read by this method.
                electronicNominaXmlDto.TTipoTrabajador = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE041");
                electronicNominaXmlDto.TSubTipoTrabajador = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE042");
                electronicNominaXmlDto.TAltoRiesgoPension = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE043");
                electronicNominaXmlDto.TTipoDocumento = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE044");
                electronicNominaXmlDto.TNumeroDocumento = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE045");
                electronicNominaXmlDto.TPrimerApellido = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE046");
                electronicNominaXmlDto.TSegundoApellido = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE047");
                electronicNominaXmlDto.TPrimerNombre = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE048");
                electronicNominaXmlDto.TOtrosNombres = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE049");
                // Workplace location and address for the worker, from NIE050 to NIE053. They are
                // stored separately from the generation location read under NIE013 to NIE015.
                electronicNominaXmlDto.TLugarTrabajoPais = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE050");
                electronicNominaXmlDto.TLugarTrabajoDepartamentoEstado = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE051");
                electronicNominaXmlDto.TLugarTrabajoMunicipioCiudad = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE052");
                electronicNominaXmlDto.TLugarTrabajoDireccion = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE053");
                electronicNominaXmlDto.TSalarioIntegral = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE056");
                electronicNominaXmlDto.TTipoContrato = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE061");
                electronicNominaXmlDto.TSueldo = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE062");
                electronicNominaXmlDto.TCodigoTrabajador = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE063");
                // Payment details prefixed P, read as single strings from NIE064 to NIE068.
                electronicNominaXmlDto.PForma = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE064");
                electronicNominaXmlDto.PMetodo = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE065");
                electronicNominaXmlDto.PBanco = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE066");
                electronicNominaXmlDto.PTipoCuenta = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE067");
                electronicNominaXmlDto.PNumeroCuenta = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE068");
                // FechaPago (NIE203) is read with the list extractor, so several payment dates can
                // be stored. It sits between the payment-detail keys and the basic-pay keys.
                electronicNominaXmlDto.FechaPago = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE203");
                // Properties prefixed B, read as single strings from NIE069 and NIE070.
                electronicNominaXmlDto.BDiasTrabajados = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE069");
                electronicNominaXmlDto.BSueldoTrabajado = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE070");
                // Transport and travel allowances are read as lists from NIE071 to NIE073. Entry i
                // of each list refers to the same occurrence only if the source keeps them
                // aligned.
                electronicNominaXmlDto.TAuxilioTransporte = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE071");
                electronicNominaXmlDto.TViaticoManuAlojS = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE072");
                electronicNominaXmlDto.TViaticoManuAlojNS = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE073");
                // Each overtime block with a prefix (Hed, Hen, Hrn, Heddf, Hrddf, Hendf, Hrndf)
                // reads five parallel lists: start, end, quantity, percentage and payment. The
                // keys step by five per block, from NIE074 to NIE108. Adding a block means
                // reserving five consecutive keys and keeping the same
                // start/end/quantity/percentage/payment order.
                electronicNominaXmlDto.HedHoraInicio = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE074");
                electronicNominaXmlDto.HedHoraFin = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE075");
                electronicNominaXmlDto.HedCantidad = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE076");
                electronicNominaXmlDto.HedPorcentaje = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE077");
                electronicNominaXmlDto.HedPago = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE078");
                electronicNominaXmlDto.HenHoraInicio = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE079");
                electronicNominaXmlDto.HenHoraFin = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE080");
                electronicNominaXmlDto.HenCantidad = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE081");
                electronicNominaXmlDto.HenPorcentaje = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE082");
                electronicNominaXmlDto.HenPago = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE083");
                electronicNominaXmlDto.HrnHoraInicio = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE084");
                electronicNominaXmlDto.HrnHoraFin = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE085");
                electronicNominaXmlDto.HrnCantidad = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE086");
                electronicNominaXmlDto.HrnPorcentaje = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE087");
                electronicNominaXmlDto.HrnPago = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE088");
                // The Heddf block, from NIE089 to NIE093, follows the same five-list pattern.
                electronicNominaXmlDto.HeddfHoraInicio = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE089");
                electronicNominaXmlDto.HeddfHoraFin = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE090");
                electronicNominaXmlDto.HeddfCantidad = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE091");
                electronicNominaXmlDto.HeddfPorcentaje = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE092");
                electronicNominaXmlDto.HeddfPago = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE093");
                electronicNominaXmlDto.HrddfHoraInicio = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE094");
                // This line holds two assignments, HrddfHoraFin (NIE095) and HrddfCantidad
                // (NIE096). When editing this block, both have to be kept, or the Hrddf lists lose
                // their quantity entry.
                electronicNominaXmlDto.HrddfHoraFin = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE095"); electronicNominaXmlDto.HrddfCantidad = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE096");
                electronicNominaXmlDto.HrddfPorcentaje = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE097");
                electronicNominaXmlDto.HrddfPago = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE098");
                // Hendf and Hrndf blocks, from NIE099 to NIE108. These are the last of the
                // five-list overtime groups.
                electronicNominaXmlDto.HendfHoraInicio = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE099");
                electronicNominaXmlDto.HendfHoraFin = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE100");
                electronicNominaXmlDto.HendfCantidad = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE101");
                electronicNominaXmlDto.HendfPorcentaje = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE102");
                electronicNominaXmlDto.HendfPago = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE103");
                electronicNominaXmlDto.HrndfHoraInicio = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE104");
                electronicNominaXmlDto.HrndfHoraFin = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE105");
                electronicNominaXmlDto.HrndfCantidad = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE106");
                electronicNominaXmlDto.HrndfPorcentaje = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE107");
                electronicNominaXmlDto.HrndfPago = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE108");
                // Properties prefixed Vc use four lists, from NIE109 to NIE112. Vco uses two
                // lists, from NIE115 and NIE116. NIE113 and NIE114 are not read.
                electronicNominaXmlDto.VcHoraInicio = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE109");
                electronicNominaXmlDto.VcHoraFin = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE110");
                electronicNominaXmlDto.VcCantidad = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE111");
                electronicNominaXmlDto.VcPago = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE112");
                electronicNominaXmlDto.VcoCantidad = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE115");
                electronicNominaXmlDto.VcoPago = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE116");
                // PCantidad, PPago and PPagoNS are single strings from NIE117 to NIE119, unlike
                // the list-based blocks around them.
                electronicNominaXmlDto.PCantidad = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE117");
                electronicNominaXmlDto.PPago = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE118");
                electronicNominaXmlDto.PPagoNS = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE119");
                // Three single strings prefixed C, from NIE120 to NIE122. CPorcentaje stays a
                // string and is not applied to CPago here.
                electronicNominaXmlDto.CPago = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE120");
                electronicNominaXmlDto.CPorcentaje = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE121");
                electronicNominaXmlDto.CPagoIntereses = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE122");
                electronicNominaXmlDto.IFechaInicio = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE123");
                electronicNominaXmlDto.IFechaFin = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE124");
                electronicNominaXmlDto.ICantidad = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE125");
                electronicNominaXmlDto.ITipo = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE126");
                electronicNominaXmlDto.IPago = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE127");
                // Lmp and Lr blocks each read four parallel lists: start, end, quantity and
                // payment. The Lnr block from NIE136 to NIE138 reads only three, with no payment
                // list.
                electronicNominaXmlDto.LmpFechaInicio = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE128");
                electronicNominaXmlDto.LmpFechaFin = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE129");
                electronicNominaXmlDto.LmpCantidad = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE130");
                electronicNominaXmlDto.LmpPago = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE131");
                electronicNominaXmlDto.LrFechaInicio = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE132");
                electronicNominaXmlDto.LrFechaFin = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE133");
                electronicNominaXmlDto.LrCantidad = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE134");
                electronicNominaXmlDto.LrPago = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE135");
                electronicNominaXmlDto.LnrFechaInicio = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE136");
                electronicNominaXmlDto.LnrFechaFin = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE137");
                electronicNominaXmlDto.LnrCantidad = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE138");
                // Bonuses and aid, split into S and NS variants, are read as lists from NIE139 to
                // NIE142.
                electronicNominaXmlDto.BonificacionS = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE139");
                electronicNominaXmlDto.BonificacionNS = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE140");
                electronicNominaXmlDto.AuxilioS = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE141");
                electronicNominaXmlDto.AuxilioNS = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE142");
                // Properties prefixed Hl read three lists from NIE143 to NIE145. The end-date
                // property is spelled HlFechaFIn, with a capital I.
                electronicNominaXmlDto.HlFechaInicio = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE143");
                electronicNominaXmlDto.HlFechaFIn = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE144");
                electronicNominaXmlDto.HlCantidad = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE145");
                // Other concepts are read as three parallel lists: description, S and NS, from
                // NIE146 to NIE148.
                electronicNominaXmlDto.DescripcionConcepto = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE146");
                electronicNominaXmlDto.ConceptoS = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE147");
                electronicNominaXmlDto.ConceptoNS = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE148");
                // Compensation, payment, food-payment and commission values are all lists, from
                // NIE149 to NIE155. DevPagoTercero and DevAnticipo then come from NIE193 and
                // NIE194.
                electronicNominaXmlDto.CompensacionO = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE149");
                electronicNominaXmlDto.CompensacionE = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE150");
                electronicNominaXmlDto.PagoS = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE151");
                electronicNominaXmlDto.PagoNS = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE152");
                electronicNominaXmlDto.PagoAlimentacionS = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE153");
                electronicNominaXmlDto.PagoAlimentacionNS = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE154");
                electronicNominaXmlDto.Comision = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE155");
                electronicNominaXmlDto.DevPagoTercero = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE193");
                electronicNominaXmlDto.DevAnticipo = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE194");
                // From NIE156 to NIE160, and NIE201 for DevReintegro, each value is a single
                // string rather than a list.
                electronicNominaXmlDto.Dotacion = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE156");
                electronicNominaXmlDto.ApoyoSost = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE157");
                electronicNominaXmlDto.Teletrabajo = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE158");
                electronicNominaXmlDto.BonifRetiro = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE159");
                electronicNominaXmlDto.Indemnizacion = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE160");
                electronicNominaXmlDto.DevReintegro = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE201");
                // Deductions prefixed S, Fp and Fsp are single strings from NIE161 to NIE170.
                // NIE162 and NIE165 are not read. Percentages and amounts are stored separately,
                // and this method does not check that they agree.
                electronicNominaXmlDto.SPorcentaje = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE161");
                electronicNominaXmlDto.SDeduccion = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE163");
                electronicNominaXmlDto.FpPorcentaje = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE164");
                electronicNominaXmlDto.FpDeduccion = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE166");
                electronicNominaXmlDto.FspPorcentaje = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE167");
                electronicNominaXmlDto.FspDeduccionSP = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE168");
                electronicNominaXmlDto.FspPorcentajeSub = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE169");
                electronicNominaXmlDto.FspDeduccionSub = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE170");
                // Properties prefixed Sin and Sancion are read as lists from NIE171 to NIE174.
                electronicNominaXmlDto.SinPorcentaje = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE171");
                electronicNominaXmlDto.SinDeduccion = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE172");
                electronicNominaXmlDto.SancionPublic = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE173");
                electronicNominaXmlDto.SancionPriv = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE174");
                // Properties prefixed Li read two parallel lists from NIE175 and NIE176,
                // description and deduction. Third-party payment, advance and other deductions
                // follow from NIE195 to NIE197.
                electronicNominaXmlDto.LiDescripcion = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE175");
                electronicNominaXmlDto.LiDeduccion = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE176");
                electronicNominaXmlDto.DedPagoTercero = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE195");
                electronicNominaXmlDto.DedAnticipo = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE196");
                electronicNominaXmlDto.OtraDeduccion = ProcesarDiccionarios.ExtractListValueFromDictionaty(dataDictionary, "NIE197");
                // The remaining deductions are single strings. PensionVoluntaria comes from
                // NIE198, and the rest from NIE177 to NIE186, with NIE178 not read.
                electronicNominaXmlDto.PensionVoluntaria = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE198");
                electronicNominaXmlDto.RetencionFuente = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE177");
                electronicNominaXmlDto.AFC = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE179");
                electronicNominaXmlDto.Cooperativa = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE180");
                electronicNominaXmlDto.EmbargoFiscal = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE181");
                electronicNominaXmlDto.PlanComplementarios = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE182");
                electronicNominaXmlDto.Educacion = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE183");
                electronicNominaXmlDto.DedReintegro = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE184");
                electronicNominaXmlDto.Deuda = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE185");
                electronicNominaXmlDto.Redondeo = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE186");
                // The three totals are stored as the strings read from NIE187 to NIE189. They are
                // not recomputed from the earned and deduction fields above, so any inconsistency
                // passes through unchanged.
                electronicNominaXmlDto.DevengadosTotal = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE187");
                electronicNominaXmlDto.DeduccionesTotal = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE188");
                electronicNominaXmlDto.ComprobanteTotal = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE189");
                // Note type (NIE214) and the values with the Pred suffix, from NIE190 to NIE192.
                // These are the last values read before the DTO is returned.
                electronicNominaXmlDto.TipoNota = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE214");
                electronicNominaXmlDto.NumeroPred = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE190");
                electronicNominaXmlDto.CUNEPred = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE191");
                electronicNominaXmlDto.FechaGenPred = ProcesarDiccionarios.ExtractStringValueFromDictionaty(dataDictionary, "NIE192");
                // The only non-null exit. It is reached only when every extractor call above
                // completed without throwing.
                return electronicNominaXmlDto;
            }
            catch (Exception ex)
            {
                // Catches any failure of a payroll extraction. The partly built DTO is discarded,
                // and the exception is logged and not rethrown.
                ProcesarEventos newEvent = new ProcesarEventos();
                // Logs with the same event route as the invoice method,
                // RutaPrincipal.EventoFacturaElectronica, and the same "_ _ _ _" suffix. A payroll
                // failure therefore produces a log entry in the same form as an invoice failure,
                // and only the message and stack trace show where it came from.
                newEvent.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", documentoIndiceAProcesar + "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }
            // Reached only after a caught exception. A null return is how this method tells its
            // caller that the DTO could not be built.
            return null;
        }
    }
}
