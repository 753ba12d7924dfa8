/*
 * Builds the UBL customer party element of the electronic invoice from the flat fields of xmlData.
 * The optional pieces are identification, name, physical location, tax scheme, legal entities,
 * contact and person, and each is filled only when its source fields are present. The tax scheme
 * is built first, because the registration address and tax level code can only be attached to its
 * first entry. Helper builders such as CrearAddress, CrearIdentifierType and CrearContact turn raw
 * strings into UBL types. Any exception is logged and the partly built party is returned.
 */
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace AlbeNia.LibreriaC.FEVP
{
    public partial class BuildFevpXmlNew
    {
        /// <summary>
        /// Reads only the shared xmlData and returns a new party; the local keeps the name
        /// accountingSupplierParty even though the method builds the customer party.
        /// </summary>
        private Ubl2.Cac.PartyType AccountingCustomerParty()
        {
            // Created before the try block so the catch path can still return whatever was filled
            // in before the failure.
            Ubl2.Cac.PartyType accountingSupplierParty = new Ubl2.Cac.PartyType();
            try
            {
                // This is a substring test, so any account ID containing the character 2
                // qualifies, for example "2" or "12".
                if (xmlData?.CAdditionalAccountID?.Contains("2") == true)
                {
                    // Configurar el PartyIdentification con el ID del proveedor
                    accountingSupplierParty.PartyIdentification = new Ubl2.Cac.PartyIdentificationType[]
                    {
                        new Ubl2.Cac.PartyIdentificationType
                        {
                            // The ?? fallbacks react only to null, so an empty
                            // CPartyIdentificationID is kept and does not fall back to the
                            // CTSCompanyID values.
                            ID = new Ubl2.Udt.IdentifierType()
                            {
                                Value = xmlData?.CPartyIdentificationID ?? xmlData?.CTSCompanyID,
                                schemeName = xmlData?.CPartyIdentificationSchemeName ?? xmlData?.CTSCompanyIDSchemeName,
                                schemeID = xmlData?.CPartyIdentificationSchemeID ?? xmlData?.CTSCompanyIDShemeID,
                            }
                        }
                    };
                }
                // Configurar el nombre de la parte
                accountingSupplierParty.PartyName = xmlData?.CPartyName.IsValidString() == true ? CrearPartyName(xmlData.CPartyName) : null;

                // Configurar la ubicación física
                if (xmlData?.CPLAddressID.IsValidString() == true)
                {
                    // The address line becomes a one-element description list, or null when the
                    // line is missing.
                    var descriptionList = xmlData?.CPLAdressLineLine.IsValidString() == true ? new List<string>()
                    {
                        xmlData.CPLAdressLineLine
                    }
                    : null;

                    accountingSupplierParty.PhysicalLocation = new Ubl2.Cac.LocationType()
                    {
                        // Dirección de la ubicación física
                        Address = CrearAddress(
                            xmlData?.CPLAddressID,
                            xmlData?.CPLAddressCityName,
                            xmlData?.CPLAddressPostalZone,
                            xmlData?.CPLAddressCountrySubentity,
                            xmlData?.CPLAddressCountrySubentityCode,
                            descriptionList,
                            xmlData?.CPLACountryIdentificationCode,
                            xmlData?.CPLACountryName,
                            xmlData?.CPLACNameLanguageID
                        )
                    };
                }

                // Configurar el esquema fiscal
                if (xmlData?.CTSRegistrationName.IsValidString() == true ||
                    xmlData?.CTSCompanyID.IsValidString() == true ||
                    xmlData?.CTSTSID.IsValidString() == true)
                {
                    // The tribute code computed from CTSTSID also supplies the tax scheme name, so
                    // both TaxScheme fields stay consistent.
                    string tributo = CalculateTribute(xmlData?.CTSTSID);
                    string tributename = CalculateTributeName(tributo);
                    // Falls back to CPartyName when the registration name is null, empty or
                    // whitespace only.
                    string registrationName = string.IsNullOrWhiteSpace(xmlData?.CTSRegistrationName) ? xmlData?.CPartyName : xmlData?.CTSRegistrationName;

                    // Any one of the three tax fields is enough to create this single-entry array,
                    // which later steps address as index 0.
                    accountingSupplierParty.PartyTaxScheme = new Ubl2.Cac.PartyTaxSchemeType[]
                    {
                        new Ubl2.Cac.PartyTaxSchemeType
                        {
                            RegistrationName = registrationName,
                            CompanyID = CrearIdentifierType(xmlData?.CTSCompanyID
                                , xmlData?.CTSCompanyIDSchemeName
                                , xmlData?.CTSCompanyIDShemeID
                                , "195"
                                , "CO, DIAN (Dirección de Impuestos y Aduanas Nacionales)"
                            ),
                            TaxScheme = CrearTaxScheme(tributo, tributename)
                        }
                    };
                }

                // Runs only if the tax scheme block above created the array; otherwise no
                // registration address or tax level is set.
                if (accountingSupplierParty?.PartyTaxScheme?.Length > 0)
                {
                    // Configurar la dirección de registro
                    if (xmlData?.CTSPLID.IsValidString() == true &&
                        xmlData?.CTSPLCityName.IsValidString() == true &&
                        xmlData?.CTSPLCountrySubentity.IsValidString() == true &&
                        xmlData?.CTSPLCountrySubentityCode.IsValidString() == true &&
                        xmlData?.CTSPLAdressLine.IsValidString() == true &&
                        xmlData?.CTSPLCountryCode.IsValidString() == true &&
                        xmlData?.CTSPLCountryName.IsValidString() == true
                        )
                    {
                        // All seven fields above must be valid; postal zone and language ID are
                        // passed through without being checked.
                        List<string> descriptionList = xmlData?.CTSPLAdressLine.IsValidString() == true ? new List<string>()
                            {
                                xmlData?.CTSPLAdressLine
                            }
                            : null;

                        accountingSupplierParty.PartyTaxScheme[0].RegistrationAddress = CrearAddress(
                            xmlData?.CTSPLID,
                            xmlData?.CTSPLCityName,
                            xmlData?.CTSPLPostalZone,
                            xmlData?.CTSPLCountrySubentity,
                            xmlData?.CTSPLCountrySubentityCode,
                            descriptionList,
                            xmlData?.CTSPLCountryCode,
                            xmlData?.CTSPLCountryName,
                            xmlData?.CTSPLCountryNameLanguageID
                        );
                    }
                    // Configurar el nivel de impuestos
                    var auxTaxLevelCode = CalculateTaxLevelCode(xmlData?.CTSTaxLevelCode);
                    // When CalculateTaxLevelCode yields null, the fixed code "R-99-PN" is used
                    // instead.
                    accountingSupplierParty.PartyTaxScheme[0].TaxLevelCode = CrearCodeType(auxTaxLevelCode ?? "R-99-PN");
                }

                // For type codes 02, 91 and 92, a missing registration address is filled with the
                // same Address object built for the physical location, if one exists.
                if (xmlData?.TypeCode == "02" || xmlData?.TypeCode == "91" || xmlData?.TypeCode == "92")
                    if (accountingSupplierParty?.PartyTaxScheme?.ElementAtOrDefault(0)?.RegistrationAddress == null && accountingSupplierParty?.PhysicalLocation?.Address != null)
                        accountingSupplierParty.PartyTaxScheme.ElementAtOrDefault(0).RegistrationAddress = accountingSupplierParty?.PhysicalLocation?.Address;

                // The CRegistrationName list drives the loop. The other CPLE lists are read by the
                // same index, and ElementAtOrDefault returns null where one of them is shorter.
                if (xmlData.CRegistrationName.EsListaValida())
                {
                    // The array length matches the registration name count, so every slot is
                    // assigned by the loop.
                    accountingSupplierParty.PartyLegalEntity = new Ubl2.Cac.PartyLegalEntityType[xmlData.CRegistrationName.Count];
                    for (int i = 0; i < xmlData.CRegistrationName.Count; i++)
                    {
                        // ValidateSchemeName normalises the i-th scheme name before it goes into
                        // CompanyID.
                        string schemeNameFinalCompany = ValidateSchemeName(xmlData?.CPLECompanyIDSchemeName?.ElementAtOrDefault(i));

                        // The percentage is parsed with invariant culture and Number style, so
                        // "12.5" gives 12.5 and "1,250.5" gives 1250.5. A missing or unparseable
                        // value defaults to 100.
                        decimal convertedCRegistrationPercent
                        = decimal.TryParse(
                            xmlData?.CPLEPartecipationPercent.ElementAtOrDefault(i),
                            NumberStyles.Number,
                            CultureInfo.InvariantCulture,
                            out var value)
                            ? value
                            : Convert.ToDecimal(100.00, CultureInfo.InvariantCulture);

                        // Each legal entity gets exactly one shareholder party, which holds only
                        // the parsed percentage.
                        accountingSupplierParty.PartyLegalEntity[i] = new Ubl2.Cac.PartyLegalEntityType
                        {
                            RegistrationName = xmlData?.CRegistrationName.ElementAtOrDefault(i),
                            CompanyID = CrearIdentifierType(
                                xmlData?.CPLECompanyID.ElementAtOrDefault(i),
                                schemeNameFinalCompany,
                                xmlData?.CPLECompanyIDShemeID.ElementAtOrDefault(i),
                                "195",
                                "CO, DIAN (Dirección de Impuestos y Aduanas Nacionales)"),
                            CorporateRegistrationScheme = xmlData?.CPLECorporateRegistrationSchemeName.ElementAtOrDefault(i) is null ? null : new Ubl2.Cac.CorporateRegistrationSchemeType()
                            {
                                Name = xmlData?.CPLECorporateRegistrationSchemeName.ElementAtOrDefault(i)
                            },
                            ShareholderParty = new Ubl2.Cac.ShareholderPartyType[]{
                                new Ubl2.Cac.ShareholderPartyType
                                {
                                    PartecipationPercent = convertedCRegistrationPercent
                                }
                            }
                        };
                    }
                }
                // A non-null note is wrapped in a single-element list for CrearContact; a null
                // note passes null.
                var cpcNoteList = xmlData?.CPCNote is null ? null
                            : new List<string>()
                            {
                                xmlData.CPCNote
                            };

                // Configurar la información de contacto
                accountingSupplierParty.Contact = CrearContact(
                    xmlData?.CPLECRSName,
                    xmlData?.CPCTelephone,
                    xmlData?.CPCTelefax,
                    xmlData?.CPCElectronicMail,
                    cpcNoteList
                    );

                // Configurar la persona
                accountingSupplierParty.Person = xmlData?.CPPersonFirstName is null ? null : new Ubl2.Cac.PersonType[]{
                    new Ubl2.Cac.PersonType
                    {
                        // A person entry is added only when the first name is non-null, and only
                        // FirstName is set on it.
                        FirstName = xmlData.CPPersonFirstName
                    }
                };
            }
            catch (Exception ex)
            {
                // Only the message and stack trace are logged; the exception is not rethrown.
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", "_ _ _ _", "", ex.Message, ex.StackTrace);
            }

            // On failure, this may be a partially populated party.
            return accountingSupplierParty;
        }
    }
}
