/*
 * Builds the note-specific parts of a UBL electronic document (credit note, debit note,
 * discrepancy responses and the supplier party) from the shared xmlData field.
 * CreateCreditNoteType and CreateDebitNoteType size their line arrays from the InvoiceLineID list
 * and hand them to the line fillers. They then call NotaElectronicaLlenarxmlData, which adds
 * delivery terms and discrepancy responses before running the general document filler. Every
 * method here catches its own exceptions, reports them through Eventos.ProcesarEventos and carries
 * on, so a caller can receive a partly filled object or null instead of an exception.
 */
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;
using AlbeNia.Ubl2;
using AlbeNia.Ubl2.Cac;
using AlbeNia.UBL2.Interfaz;
using System;
using System.Collections.Generic;
using System.Linq;

namespace AlbeNia.LibreriaC.FEVP
{
    public partial class BuildFevpXmlNew
    {
        /// <summary>
        /// Fills the fields shared by credit and debit notes, then delegates to
        /// DocumentoElectronicoLlenarxmlData; both note builders call it last, after their own
        /// fields are set.
        /// </summary>
        private void NotaElectronicaLlenarxmlData(INota notaDocumentoXML)
        {
            try
            {
                // Only the first delivery term is kept, because the note exposes a single
                // DeliveryTerms value; an empty or invalid list leaves it at default.
                var objDeliveryTerms = DeliveryTerms();
                notaDocumentoXML.DeliveryTerms = objDeliveryTerms.EsListaValida() ? objDeliveryTerms.ElementAtOrDefault(index: 0) : default;

                // Responses are built only when the description list passes EsListaValida(true);
                // otherwise the property is set to default instead of an empty array.
                notaDocumentoXML.DiscrepancyResponse = xmlData?.DiscrepancyResponseDescription?.EsListaValida(true) == true ? CrearDiscrepancyResponse() : default;

                DocumentoElectronicoLlenarxmlData(notaDocumentoXML);

            }
            catch (Exception ex)
            {
                // Failures are logged with the current document index and swallowed, so the steps
                // after the failing one are skipped but the note object is still used by the
                // caller.
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", "", ex.Message,
                                    ex.StackTrace, "", "", "", "", "", "");
            }
        }



        /// <summary>
        /// Returns the credit note even when a step throws; fields set before the exception stay,
        /// later ones stay unset.
        /// </summary>
        private CreditNoteType CreateCreditNoteType()
        {
            CreditNoteType creditNoteType = new();

            try
            {

                creditNoteType.CreditNoteTypeCode = xmlData?.TypeCode;

                // The line array is sized to InvoiceLineID.Count, so with three IDs it has three
                // empty slots; CreditNoteLineType is expected to fill them in place through the
                // shared array reference.
                if (xmlData.InvoiceLineID?.EsListaValida() == true)
                {
                    if (xmlData?.InvoiceLineID?.Any(x => x != null) == true)
                    {
                        // The array length includes null IDs too; for example, IDs ["1", null]
                        // give a length of 2.
                        creditNoteType.CreditNoteLine = new CreditNoteLineType[xmlData.InvoiceLineID.Count];
                    }
                    else
                    {
                        // When every ID is null, an empty array is passed to the line filler so
                        // that CreditNoteLine is not left null.
                        creditNoteType.CreditNoteLine = new CreditNoteLineType[0];
                    }


                    var creditNoteLines = creditNoteType.CreditNoteLine;

                    CreditNoteLineType(creditNoteLines);
                }

                // Called after the lines so that the shared note fields and the general document
                // data are added to the same object.
                NotaElectronicaLlenarxmlData(creditNoteType);

            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", "", ex.Message,
                                   ex.StackTrace, "", "", "", "", "", "");
            }

            return creditNoteType;

        }

        /// <summary>
        /// Works like CreateCreditNoteType but sets no type code and also fills PrepaidPayment
        /// before the shared note fields.
        /// </summary>
        private DebitNoteType CreateDebitNoteType()
        {
            DebitNoteType debitNoteType = new();

            try
            {
                if (xmlData?.InvoiceLineID?.EsListaValida() == true)
                {
                    if (xmlData?.InvoiceLineID?.Any(x => x != null) == true)
                    {
                        // Same sizing rule as the credit note: one slot per ID, with nulls
                        // counted.
                        debitNoteType.DebitNoteLine = new DebitNoteLineType[xmlData.InvoiceLineID?.Count ?? 0];

                    }
                    else
                    {
                        debitNoteType.DebitNoteLine = new DebitNoteLineType[0];

                    }

                    var debitNoteLines = debitNoteType.DebitNoteLine;
                    DebitNoteLineType(debitNoteLines);
                }

                // Prepaid payment is built only when PrepaidPaymentID passes EsListaValida(true);
                // otherwise it stays default.
                debitNoteType.PrepaidPayment = xmlData?.PrepaidPaymentID?.EsListaValida(true) == true ? PrepaidPayment() : default;

                NotaElectronicaLlenarxmlData(debitNoteType);

            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", "", ex.Message,
                           ex.StackTrace, "", "", "", "", "", "");
            }

            return debitNoteType;
        }


        /// <summary>
        /// Builds one response per description and reads the other two lists by the same index, so
        /// the description list sets the count.
        /// </summary>
        private ResponseType[] CrearDiscrepancyResponse()
        {
            try
            {
                // Returns default (null) when the description list is invalid or a step throws,
                // never an empty array.
                if (xmlData?.DiscrepancyResponseDescription.EsListaValida() == true)
                {
                    List<ResponseType> discrepancyResponses = new List<ResponseType>();

                    for (int i = 0; i < xmlData.DiscrepancyResponseDescription?.Count; i++)
                    {
                        // ElementAtOrDefault gives null for a missing index; with two descriptions
                        // and one reference ID, the second response has a null ReferenceID.
                        ResponseType response = new ResponseType
                        {
                            ReferenceID = xmlData?.DiscrepancyResponseReferenceID?.ElementAtOrDefault(i),
                            ResponseCode = xmlData?.DiscrepancyResponseResponseCode?.ElementAtOrDefault(i),
                            Description = CrearNote(xmlData?.DiscrepancyResponseDescription?.ElementAtOrDefault(i))
                        };
                        discrepancyResponses.Add(response);
                    }
                    return discrepancyResponses.ToArray();
                }
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", "", ex.Message,
                           ex.StackTrace, "", "", "", "", "", "");
            }
            return default;
        }


        /// <summary>
        /// Maps the supplier fields of xmlData onto a PartyType, adding each sub-element only when
        /// its key field is a valid string.
        /// </summary>
        private PartyType AccountingSupplierParty()
        {
            PartyType accountingSupplierParty = new();

            try
            {
                accountingSupplierParty.PartyName = CrearPartyName(xmlData?.SPartyName);

                // The physical location is built only when the address ID is a valid string; the
                // other address fields are not checked here.
                accountingSupplierParty.PhysicalLocation = xmlData?.SPLAddressID.IsValidString() == true ? new LocationType()
                {

                    Address = CrearAddress(
                        id: xmlData?.SPLAddressID,
                        cityName: xmlData?.SPLAddressCityName,
                        postalZone: xmlData?.SPLAddressPostalZone,
                        countrySubentity: xmlData?.SPLAddressCountrySubentity,
                        countrySubentityCode: xmlData?.SPLAddressCountrySubentityCode,
                        adressLine: xmlData?.SPLAAdressLineLine,
                        identificationCode: xmlData?.SPLACountryIdentificationCode,
                        countryName: xmlData?.SPLACountryName,
                        languageID: xmlData?.SPLACNameLanguageID
                    )

                } : default;

                // The tax scheme name is derived from the computed tribute ID, not from a field of
                // xmlData, so both calls must stay in this order.
                var tributeId = CalculateTribute(xmlData?.STSTSID);
                var taxScheme_Name = CalculateTributeName(tributeId);

                // Exactly one tax scheme entry is created, which is why later steps can index
                // PartyTaxScheme[0] directly.
                accountingSupplierParty.PartyTaxScheme = new PartyTaxSchemeType[]
                {
                    new()
                    {
                        RegistrationName = xmlData?.STSRegistrationName,

                        CompanyID = CrearIdentifierType(
                            value: xmlData?.STSCompanyID,
                            schemeName: xmlData?.STSCompanyIDSchemeName,
                            schemeID: xmlData?.STSCompanyIDShemeID),

                        TaxScheme = CrearTaxScheme(
                            id: tributeId,
                            name: taxScheme_Name)

                    }
                };

                if (accountingSupplierParty?.PartyTaxScheme?.Length > 0 && xmlData?.STSTSID.IsValidString() == true)
                {
                    // The tax level code is added only when the tax scheme ID itself is valid,
                    // even though the entry always exists.
                    var code = CalculateTaxLevelCode(xmlData?.STSTaxLevelCode);

                    accountingSupplierParty.PartyTaxScheme[0].TaxLevelCode = CrearCodeType(code);
                }

                accountingSupplierParty.PartyLegalEntity = new PartyLegalEntityType[] {
                                            new(){

                                                CorporateRegistrationScheme = new()
                                                {
                                                    ID = new ()
                                                    {
                                                        Value = xmlData?.SPLECorporateRegistrationSchemeID
                                                    }
                                                }
                                            }

                                        };



                // The legal entity array exists only when the registration name is valid;
                // otherwise PartyLegalEntity becomes default and the block at the null check below
                // is skipped.
                accountingSupplierParty.PartyLegalEntity = xmlData?.SRegistrationName.IsValidString() == true ? new PartyLegalEntityType[] {
                                            new(){
                                                RegistrationName = xmlData?.SRegistrationName,
                                                CompanyID =  CrearIdentifierType(
                                                                value: xmlData?.SPLECompanyID,
                                                                schemeName: xmlData?.SPLECompanyIDSchemeName,
                                                                schemeID: xmlData?.SPLECompanyIDShemeID),
                                                CorporateRegistrationScheme = new()
                                                                {
                                                                    ID = xmlData?.SPLECorporateRegistrationSchemeID
                                                                }

                                            }

                                        } : default;


                accountingSupplierParty.IndustryClassificationCode = xmlData?.SIndustryClasificationCode;

                if (xmlData?.STSPLID.IsValidString() == true)
                {
                    // The single regime address line is wrapped in a one-item list, or passed as
                    // null when blank, to match CrearAddress's list parameter.
                    List<string?>? regimeLine = xmlData?.STSPLAdressLine.IsValidString() == true ? new List<string?> { xmlData.STSPLAdressLine } : null;

                    accountingSupplierParty.PartyTaxScheme[0].RegistrationAddress = CrearAddress(
                        id: xmlData?.STSPLID,
                        cityName: xmlData?.STSPLCityName,
                        postalZone: xmlData?.STSPLPostalZone,
                        countrySubentity: xmlData?.STSPLCountrySubentity,
                        countrySubentityCode: xmlData?.STSPLCountrySubentityCode,
                        adressLine: regimeLine,
                        identificationCode: xmlData?.STSPLCountryCode,
                        countryName: xmlData?.STSPLCountryName,
                        languageID: xmlData?.STSPLCountryNameLanguageID
                        );
                }

                if (accountingSupplierParty?.PartyLegalEntity != null)
                {
                    // This replaces the CorporateRegistrationScheme built above: with a valid ID
                    // it now also carries the Name; with a blank ID it becomes default.
                    accountingSupplierParty.PartyLegalEntity[0].CorporateRegistrationScheme = xmlData?.SPLECorporateRegistrationSchemeID.IsValidString() == true ? new()
                    {
                        ID = xmlData?.SPLECorporateRegistrationSchemeID,
                        Name = xmlData?.SPLECorporateRegistrationSchemeName
                    } : default;

                    // Only the first participation percent is tested, but the complete lists are
                    // passed so CrearShareholderParty can build every shareholder.
                    accountingSupplierParty.PartyLegalEntity[0].ShareholderParty = xmlData?.SPLESPPartecipationPercent?.ElementAtOrDefault(0).IsValidString() == true ? CrearShareholderParty(
                        xmlData?.SPLESPPartecipationPercent,
                        xmlData?.SPLESPRegistrationName,
                        xmlData?.SPLESPCompanyID,
                        xmlData?.SPLESPCompanyIDSchemeID,
                        xmlData?.SPLESPCompanyIDSchemeName,
                        xmlData?.SPLESPTaxLevelCode,
                        xmlData?.SPLESPTaxSchemeID

                        ) : default;
                }

                // The contact note is wrapped in a one-item list in the same way as the regime
                // address line.
                List<string?>? PCNotes = xmlData?.SPCNote.IsValidString() == true ? new List<string?> { xmlData?.SPCNote } : null;

                accountingSupplierParty.Contact = CrearContact(
                    name: xmlData?.SPLECRSName,
                    telefono: xmlData?.SPCTelephone,
                    telefax: xmlData?.SPCTelefax,
                    emailElectronico: xmlData?.SPCElectronicMail,
                    note: PCNotes);

            }
            catch (Exception ex)
            {
                // Unlike the other handlers, this event ID does not include the document index.
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"_ _ _ _", "", ex.Message,
                           ex.StackTrace, "", "", "", "", "", "");
            }
            // Returned even after a failure, holding whatever was set before the exception.
            return accountingSupplierParty;
        }
    }
}
