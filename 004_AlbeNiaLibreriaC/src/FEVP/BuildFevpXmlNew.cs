/*
 * Turns loose string values and parallel string lists into UBL 2 objects for an electronic invoice
 * XML: amounts, notes, identifiers, addresses, contacts, shareholder parties, allowance charges,
 * quantities, pricing references, item properties, names and periods. It also maps raw tax, scheme
 * and document-type codes to the values placed in those objects. Where a builder takes several
 * lists, entry i of every list describes the same element, so the lists must stay aligned. Most
 * builders return null when their key input is missing, and many catch exceptions, report them
 * through Eventos with the current document index, and then return null or whatever they had built
 * so far.
 */
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;
using AlbeNia.Ubl2.Cac;
using AlbeNia.Ubl2.Udt;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace AlbeNia.LibreriaC.FEVP {
    public partial class BuildFevpXmlNew
    {
        /// <summary>
        /// Receives every exception caught by the builders below, together with
        /// GuardarEventosProcesamiento.DocumentoIndiceAProcesar, so a failure is tied to the
        /// document being processed and does not stop the build.
        /// </summary>
        private readonly ProcesarEventos Eventos;
        /// <summary>
        /// Source data for the document; ValidateSchemeName falls back to its company scheme names
        /// when an input scheme is not accepted.
        /// </summary>
        private readonly ElectronicInvoiceXmlDto xmlData;
        private readonly string softwareEnviarDian;
        private readonly string documentType;
        private readonly string xmlFileRoute;


        /// <summary>
        /// Returns null for a null price. Otherwise it parses the text with invariant culture, so
        /// "12.50" gives 12.50, while text that does not parse, such as "abc", gives an amount of 0
        /// rather than failing.
        /// </summary>
        private AmountType CrearAmount(string currencyID, string priceAmount)
        {
            try
            {
                if (priceAmount != null)
                {
                    decimal decimalPriceAmount = decimal.TryParse(priceAmount, NumberStyles.Number, CultureInfo.InvariantCulture, out decimal res) ? res : Convert.ToDecimal(0, CultureInfo.InvariantCulture);

                    return new AmountType()
                    {
                        currencyID = currencyID,
                        Value = decimalPriceAmount
                    };
                }
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }
            return null;
        }

        /// <summary>
        /// Returns null for a null or empty list, so the XML element is left out. Each string
        /// becomes a TextType through an implicit conversion.
        /// </summary>
        private TextType[] CrearNote(List<string> note)
        {
            if (note != null && note?.Count > 0)
            {
                List<TextType> note2 = new List<TextType>();

                try
                {
                    for (int i = 0; i < note.Count; i++)
                    {
                        note2.Add(note[i]);
                    }
                }
                catch (Exception ex)
                {
                    // If a conversion throws, the notes added before it are still returned.
                    Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
                }

                return note2.ToArray();
            }
            else
                return null;
        }

        /// <summary>
        /// Single-note overload: a string that fails IsValidString yields null instead of an empty
        /// note array.
        /// </summary>
        private TextType[] CrearNote(string note)
        {
            try
            {
                if (note.IsValidString())
                    return new TextType[] { new TextType() { Value = note } };
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }
            return null;
        }

        /// <summary>
        /// Returns null whenever the value fails IsValidString, even when scheme attributes are
        /// supplied, so an identifier never carries attributes without a value.
        /// </summary>
        private IdentifierType CrearIdentifierType(string value, string schemeName, string schemeID, string schemeAgencyID = null, string schemeAgencyName = null)
        {
            try
            {
                return value.IsValidString() ? new IdentifierType()
                {
                    schemeID = schemeID,
                    schemeName = schemeName,
                    schemeAgencyID = schemeAgencyID,
                    schemeAgencyName = schemeAgencyName,
                    Value = value
                } : null;
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }
            return null;
        }

        /// <summary>
        /// Always returns an AddressType, possibly partly filled if a step throws; callers cannot
        /// rely on a null to detect missing address data.
        /// </summary>
        private AddressType CrearAddress(string id, string cityName, string postalZone, string countrySubentity, string countrySubentityCode, List<string> adressLine, string identificationCode, string countryName, string languageID)
        {
            AddressType AddressType = new AddressType();

            try
            {
                // The id "11001" overrides whatever subentity name and code the caller passed with
                // fixed values.
                if (id == "11001")
                {
                    countrySubentityCode = "11";
                    countrySubentity = "Bogotá, D.C.";
                }

                AddressType.ID = id;
                AddressType.PostalZone = postalZone;
                AddressType.CountrySubentityCode = countrySubentityCode;
                AddressType.Country = new CountryType() { IdentificationCode = identificationCode };
                AddressType.CityName = cityName;
                AddressType.CountrySubentity = countrySubentity;
                // The plain country name is assigned first, through implicit conversion. When a
                // language is given, it is replaced by a NameType that carries the languageID
                // attribute.
                AddressType.Country.Name = countryName;

                if (!string.IsNullOrWhiteSpace(languageID))
                {
                    AddressType.Country.Name = new NameType { Value = countryName, languageID = languageID };
                }
                // Address lines are added only for a list that passes EsListaValida, keeping the
                // input order.
                if (adressLine.EsListaValida())
                {
                    AddressType.AddressLine = new AddressLineType[adressLine.Count];

                    for (int i = 0; i < adressLine.Count; i++)
                    {
                        AddressType.AddressLine[i] = new AddressLineType() { Line = adressLine[i] };
                    }
                }
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }
            return AddressType;
        }

        /// <summary>
        /// Blank input gives null, which CrearCodeType turns into no TaxLevelCode at all. The five
        /// listed codes pass through unchanged; any other value, for example "O-99", becomes
        /// "R-99-PN".
        /// </summary>
        private string CalculateTaxLevelCode(string value)
        {
            if (string.IsNullOrWhiteSpace(value))
            {
                return null; ;
            }
            if (value == "O-13" || value == "O-15" || value == "O-23" || value == "O-47" || value == "ZZ")
            {
                return value;
            }
            return "R-99-PN";
        }

        /// <summary>
        /// Uses Contains, not equality, so any value containing "01", "04" or "ZA" passes through
        /// unchanged, while blank or other values become "ZZ". A value such as "01;04" passes this
        /// check but gets no name from CalculateTributeName.
        /// </summary>
        private string CalculateTribute(string value)
        {
            if (string.IsNullOrWhiteSpace(value))
            {
                return "ZZ";
            }
            if (value.Contains("01") || value.Contains("04") || value.Contains("ZA"))
            {
                return value;
            }
            return "ZZ";
        }

        /// <summary>
        /// Gives the display name for an exact tribute code and null for anything else, so it
        /// should receive the output of CalculateTribute.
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
                default: return null;
            }
        }

        /// <summary>
        /// Blank values give null so the XML element is omitted. The list attributes are copied as
        /// given, even when null.
        /// </summary>
        private CodeType CrearCodeType(string value, string listName = null, string listAgencyID = null, string listAgencyName = null, string listSchemeURI = null)
        {
            if (string.IsNullOrWhiteSpace(value))
            {
                return null;
            }

            return new CodeType
            {
                listAgencyID = listAgencyID,
                listAgencyName = listAgencyName,
                listSchemeURI = listSchemeURI,
                listName = listName,
                Value = value
            };
        }

        /// <summary>
        /// A scheme name that is blank or not among the listed codes is replaced by the document's
        /// CTSCompanyIDSchemeName, or by CPartyIdentificationSchemeName when that is null. The
        /// result is null if xmlData or both names are null.
        /// </summary>
        private string ValidateSchemeName(string schemeName)
        {
            if (string.IsNullOrWhiteSpace(schemeName) || (schemeName != "11" && schemeName != "12" && schemeName != "13" && schemeName != "21" && schemeName != "22" && schemeName != "31" && schemeName != "41" && schemeName != "42" && schemeName != "47" && schemeName != "50" && schemeName != "91"))
            {
                return xmlData?.CTSCompanyIDSchemeName ?? xmlData?.CPartyIdentificationSchemeName;
            }
            return schemeName;
        }

        /// <summary>
        /// Returns null only when every argument is null. The empty instance created first is
        /// returned only if building the contact throws.
        /// </summary>
        private ContactType CrearContact(string name, string telefono, string telefax, string emailElectronico, List<string> note)
        {
            ContactType ContactType = new ContactType();

            try
            {
                // An empty but non-null note list still creates a contact, whose Note is null
                // because CrearNote rejects empty lists.
                ContactType = name != null || telefono != null || telefax != null || emailElectronico != null || note != null
                    ? new ContactType
                    {
                        Name = name,
                        Telephone = telefono,
                        Telefax = telefax,
                        ElectronicMail = emailElectronico,
                        Note = CrearNote(note)
                    } : null;
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }
            return ContactType;
        }

        /// <summary>
        /// Only null gives null; an empty name still produces a one-element array.
        /// </summary>
        private PartyNameType[] CrearPartyName(string partyName)
        {
            try
            {
                return partyName == null ? null :
                    new PartyNameType[]
                    {
                        new PartyNameType()
                        {
                            Name=partyName
                         }
                    };
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }

            return null;
        }

        /// <summary>
        /// The array length comes from partecipationPercent, and the other lists are read by the
        /// same index. If anything throws, the error is logged and the array is returned with later
        /// slots still null.
        /// </summary>
        private ShareholderPartyType[] CrearShareholderParty(List<string> partecipationPercent, List<string> registrationName, List<string> companyID, List<string> companyIDSchemeID, List<string> companyIDSchemeName, List<string> taxLevelCode, List<string> taxSchemeID)
        {
            ShareholderPartyType[] shareholderParty = new ShareholderPartyType[partecipationPercent.Count];

            try
            {
                for (int i = 0; i < shareholderParty.Length; i++)
                {
                    // The tax scheme list is optional: a missing entry reads as null, which
                    // CalculateTribute turns into "ZZ" ("No aplica").
                    string tax = CalculateTribute(taxSchemeID?.ElementAtOrDefault(i));

                    string taxName = CalculateTributeName(tax);

                    shareholderParty[i] = new ShareholderPartyType
                    {
                        PartecipationPercent = Convert.ToDecimal(partecipationPercent[i], CultureInfo.InvariantCulture),
                        Party = new PartyType
                        {
                            PartyTaxScheme = new PartyTaxSchemeType[]
                            {
                                new PartyTaxSchemeType
                                {
                                    RegistrationName=registrationName[i],
                                    CompanyID=CrearIdentifierType(companyID[i], companyIDSchemeName[i], companyIDSchemeID[i], "195", "CO, DIAN (Dirección de Impuestos y Aduanas Nacionales)"),
                                    TaxScheme=CrearTaxScheme(tax,taxName)
                                }
                            }
                        },
                    };

                    // The tax level code is set only when the raw tax scheme entry for this
                    // shareholder is non-blank. With a null taxSchemeID list no level is written.
                    if (shareholderParty?[i].Party?.PartyTaxScheme != null && shareholderParty.Length > 0 && !string.IsNullOrWhiteSpace(taxSchemeID?.ElementAt(i)))
                    {
                        string id = CalculateTaxLevelCode(taxLevelCode?.ElementAtOrDefault(i));
                        shareholderParty[i].Party.PartyTaxScheme[0].TaxLevelCode = CrearCodeType(id, null, null, null, null);
                    }
                }
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }
            return shareholderParty;
        }

        private AllowanceChargeType[] CrearAlllowanceChargeInvoiceLine(List<string> allowanceChargeID, List<string> allowanceChargeIndicator, List<string> allowanceChargeReasonCode, List<string> allowanceChargeReason, List<string> allowanceChargeMultiplierFactorNumeric, List<string> allowanceChargeAmountValue,
                                                           List<string> allowanceChargeBaseAmountValue, string currencyID)
        {
            try
            {
                // Both the ID list and the base amount list must pass EsListaValida, or the whole
                // method returns null.
                if (allowanceChargeID.EsListaValida() && allowanceChargeBaseAmountValue.EsListaValida())
                {
                    List<AllowanceChargeType> allowanceCharge = new List<AllowanceChargeType>();

                    for (int i = 0; i < allowanceChargeID.Count; i++)
                    {
                        // Entries without an ID, without a base amount, or with a base amount of
                        // exactly "0.00" become null slots. A null is still added, so the output
                        // array stays index-aligned with the input lists.
                        if (allowanceChargeID[i] != null && allowanceChargeBaseAmountValue != null && allowanceChargeBaseAmountValue[i] != null && allowanceChargeBaseAmountValue?[i] != "0.00")
                        {
                            allowanceCharge.Add(new AllowanceChargeType
                            {
                                ID = allowanceChargeID?[i],
                                ChargeIndicator = bool.TryParse(allowanceChargeIndicator?[i], out bool val) && val,
                                MultiplierFactorNumeric = Convert.ToDecimal(allowanceChargeMultiplierFactorNumeric?[i], CultureInfo.InvariantCulture),
                                Amount = CrearAmount(currencyID, allowanceChargeAmountValue?[i]),
                                BaseAmount = CrearAmount(currencyID, allowanceChargeBaseAmountValue?[i])
                            });
                            // Because exactly one element is added per iteration,
                            // allowanceCharge[i] is the element just added. Reason and reason code
                            // are optional and stay null when their list is shorter or the entry
                            // is null.
                            allowanceCharge[i].AllowanceChargeReason = i < allowanceChargeReason?.Count && allowanceChargeReason != null && allowanceChargeReason[i] != null ? new TextType[] { new TextType { Value = allowanceChargeReason?[i] } } : null;
                            allowanceCharge[i].AllowanceChargeReasonCode = i < allowanceChargeReasonCode?.Count && allowanceChargeReasonCode != null && allowanceChargeReasonCode[i] != null ? allowanceChargeReasonCode[i] : null;
                        }
                        else
                        {
                            allowanceCharge.Add(null);
                        }
                    }

                    return allowanceCharge.ToArray();
                }
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }
            return null;
        }

        /// <summary>
        /// Returns null for a null value. If the value cannot be parsed, the error is logged and
        /// the empty QuantityType created first is returned instead of null.
        /// </summary>
        private QuantityType CerateInvoiceQuantity(string unitCode, string value)
        {
            QuantityType quantityType = new QuantityType();

            try
            {
                quantityType = value != null ? new QuantityType()
                {
                    unitCode = unitCode,
                    Value = Convert.ToDecimal(value, CultureInfo.InvariantCulture)
                } : null;
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }
            return quantityType;
        }

        /// <summary>
        /// Both price and type code are required; if either is null the whole pricing reference is
        /// omitted.
        /// </summary>
        private PricingReferenceType CrearPricingReference(string currencyID, string priceAmount, string priceTypeCode)
        {
            if (priceAmount != null && priceTypeCode != null)
            {
                PricingReferenceType pricingReferenceType = new PricingReferenceType();
                try
                {
                    pricingReferenceType.AlternativeConditionPrice = new PriceType[]
                                      {
                                         new PriceType()
                                         {
                                           PriceAmount = CrearAmount(currencyID, priceAmount),
                                           PriceTypeCode = priceTypeCode
                                         }
                                      };
                }
                catch (Exception ex)
                {
                    Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
                }
                return pricingReferenceType;
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Builds one property per name, reading value by the same index, with quantity and unit
        /// code optional. If a list is too short, the exception is logged and the properties built
        /// so far are returned.
        /// </summary>
        private ItemPropertyType[] CrearItemProperty(List<string> name, List<string> value, List<string> valueQuantity, List<string> unitCode)
        {
            List<ItemPropertyType> itemPropertyType = new List<ItemPropertyType>();

            try
            {
                for (int i = 0; i < name.Count; i++)
                {
                    itemPropertyType.Add(new ItemPropertyType
                    {
                        Name = name[i],
                        Value = value[i],
                        ValueQuantity = CerateInvoiceQuantity(unitCode?[i], valueQuantity?[i])
                    });
                }

            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }

            return itemPropertyType.ToArray();
        }

        /// <summary>
        /// Always builds the same nesting: one power of attorney whose agent party holds a single
        /// identification. The agency ID "195" is the same one used for shareholder company IDs.
        /// </summary>
        private PartyType CrearInformationContentProviderParty(string schemeID, string schemeName, string value)
        {
            try
            {
                var informationContentProviderParty = new PartyType()
                {
                    PowerOfAttorney = new PowerOfAttorneyType[]
                    {
                        new PowerOfAttorneyType
                        {
                            AgentParty = new PartyType
                            {
                                PartyIdentification = new PartyIdentificationType[]
                                {
                                    new PartyIdentificationType
                                    {
                                        ID = new IdentifierType
                                        {
                                            schemeID = schemeID,
                                            schemeName = schemeName,
                                            schemeAgencyID = "195",
                                            Value = value
                                        }
                                    }
                                }
                            }
                        }
                    }
                };

                return informationContentProviderParty;
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }
            return null;
        }

        /// <summary>
        /// Keeps at most the first three entries, each converted to NameType implicitly; a list of
        /// five yields three names. An empty list gives null, and a null list also ends in null
        /// through the outer catch.
        /// </summary>
        private NameType[] CrearNameType(List<string> listaCamposNameType)
        {
            try
            {

                if (listaCamposNameType.Count > 0)
                {
                    int lenghtLstOne = listaCamposNameType.Count >= 3 ? 3 : listaCamposNameType.Count;
                    NameType[] nameTypeLstOne = new NameType[lenghtLstOne];

                    try
                    {
                        for (int i = 0; i < lenghtLstOne; i++)
                        {
                            nameTypeLstOne[i] = listaCamposNameType[i];
                        }
                    }
                    catch (Exception ex)
                    {
                        // This inner log entry omits the document index used by every other log
                        // call.
                        Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
                    }
                    return nameTypeLstOne;
                }
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            }
            return null;
        }

        /// <summary>
        /// A period is created when either date is present. Times are copied as given, even without
        /// their matching date.
        /// </summary>
        private PeriodType CrearPeriod(string inicioFecha, string inicioTiempo, string finFecha, string finTiempo)
        {
            return inicioFecha != null || finFecha != null ? new PeriodType
            {
                StartDate = inicioFecha,
                StartTime=inicioTiempo,
                EndDate = finFecha,
                EndTime = finTiempo
            } : null;
        }

        /// <summary>
        /// Picks the algorithm label from document type and type code. For example Invoice with
        /// "05" gives "CUDS-SHA384", and CreditNote with "91" gives "CUDE-SHA384". Any pair not
        /// listed, such as DebitNote with "01", falls back to "CUFE-SHA384".
        /// </summary>
        private string CufeAlgorithm(string documentType, string typeCode)
        {
            if (documentType == "Invoice" && (typeCode == "01" || typeCode == "02"))
            {
                return "CUFE-SHA384";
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
                return "CUFE-SHA384";
            }
        }
    }
}
