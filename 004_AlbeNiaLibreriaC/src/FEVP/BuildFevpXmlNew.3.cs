/*
 * Builds UBL 2.1 electronic sales documents (invoice, credit note, debit note) from the
 * ElectronicInvoiceXmlDto held in xmlData, and computes the hashed identifier placed on them. The
 * constructor stores the DTO, document type, output path and send flag, and loads resolution data;
 * BuildXml then dispatches on the document type to a Create*Type method and may save the result as
 * an unsigned XML file. CreateInvoiceType fills invoice-specific parts and delegates shared ones,
 * while DocumentoBaseLlenarxmlData sets namespaces, version and profile. GenerarCUFE turns tax
 * totals and amounts into a concatenated chain, stores the raw chain in
 * GuardarEventosProcesamiento and returns its lower-case hash. Most methods log exceptions through
 * Eventos and either return a partly built object or rethrow.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using AlbeNia.Libreria;
using AlbeNia.Ubl2;
using AlbeNia.Ubl2.Cac;
using AlbeNia.Ubl2.Udt;
using AlbeNia.UBL2.Interfaz;
using AlbeNia.LibreriaC;
using AlbeNia.LibreriaC.Utilidades;

namespace AlbeNia.LibreriaC.FEVP;

public partial class BuildFevpXmlNew
{
    /// <summary>
    /// Builds the delivery party from the DPTS*, DPPLE* and Delivery* fields of xmlData; on any
    /// exception the error is logged and whatever was set on result so far is returned.
    /// </summary>
    private PartyType CrearDeliveryParty()
    {
        PartyType result = new PartyType();
        try
        {
            // Exactly one tax scheme entry is created, so the later writes to PartyTaxScheme[0]
            // always have an element to target.
            result.PartyTaxScheme = new[]
            {
                new PartyTaxSchemeType
                {
                    RegistrationName = xmlData.DPTSRegistrationName, // Obligatorio
                    CompanyID =  //Obligatorio
                        CrearIdentifierType(xmlData.DPTSCompanyID, xmlData.DPTSCompanyIDSchemeName,
                            xmlData.DPTSCompanyIDSchemeID, "195", "CO, DIAN (Dirección de Impuestos y Aduanas Nacionales)")
                }
            };
            // The tax level code is added only when DPTSID has text, even though it is computed
            // from DPTSTaxLevelCode.
            if (result?.PartyTaxScheme?.Length > 0 &&!string.IsNullOrWhiteSpace(xmlData.DPTSID)) 
            {
                string taxLevelCode = CalculateTaxLevelCode(xmlData?.DPTSTaxLevelCode);
                result.PartyTaxScheme[0].TaxLevelCode = CrearCodeType(taxLevelCode);
            }
            // A null delivery party name leaves PartyName null rather than building an empty name.
            result.PartyName = xmlData.DeliveryPartyName == null ? null : CrearPartyName(xmlData.DeliveryPartyName); // Obligatorio
            // Obtenemos partyTax.Adress
            if (!string.IsNullOrWhiteSpace(xmlData.DeliveryPartyID))
            {
                List<string> tempAdressLines;
                // CrearAddress receives a one-element list when an address line exists and null
                // otherwise, so a blank line produces no address-line entry.
                if (!string.IsNullOrWhiteSpace(xmlData.DeliveryPartyAdressLine))
                {
                    tempAdressLines = new List<string>();
                    tempAdressLines.Add(xmlData.DeliveryPartyAdressLine);
                }
                else
                {
                    tempAdressLines = null;
                }
                List<string> adressLines = tempAdressLines;
                // The physical location needs both a non-blank DeliveryPartyID and a non-null
                // postal zone; with either missing, PhysicalLocation stays null.
                result.PhysicalLocation = xmlData.DeliveryPartyPostalZone == null ? null :
                    new LocationType
                    {
                        Address = CrearAddress(xmlData.DeliveryPartyID, xmlData.DeliveryPartyCityName, xmlData.DeliveryPartyPostalZone,
                            xmlData.DeliveryPartyCountrySubentity,
                            xmlData.DeliveryPartyCountrySubentityCode, adressLines, xmlData.DeliveryPartyCountryCode,
                            xmlData.DeliveryPartyCountryName,
                            xmlData.DeliveryPartyCountryLanguageID)
                    };
            }

            // Obtenemos la dirección a reportar
            if (!string.IsNullOrWhiteSpace(xmlData.DPTSRegistrationAddressID) &&
                result.PartyTaxScheme != null)
            {
                List<string> finalAdressLines;
                if (!string.IsNullOrWhiteSpace(xmlData.DPTSRegistrationAddressAdressLine))
                {
                    finalAdressLines = new List<string>();
                    finalAdressLines.Add(xmlData.DPTSRegistrationAddressAdressLine);
                }
                else
                {
                    finalAdressLines = null;
                }

                // The null check on DPTSRegistrationAddressID never yields null here, because the
                // enclosing if already requires that ID to be non-blank.
                result.PartyTaxScheme[0].RegistrationAddress = xmlData.DPTSRegistrationAddressID == null
                    ? null
                    : CrearAddress(xmlData.DPTSRegistrationAddressID,
                        xmlData.DPTSRegistrationAddressCityName, xmlData.DPTSRegistrationAddressPostalZone,
                        xmlData.DPTSRegistrationAddressCountrySubentity,
                        xmlData.DPTSRegistrationAddressCountrySubentityCode, finalAdressLines,
                        xmlData.DPTSRegistrationAddressCountryCode, xmlData.DPTSRegistrationAddressCountryName,
                        xmlData.DPTSRegistrationAddressCountryLanguageID);
            }

            // The tax scheme is derived from DPTSID and its name from the derived code, and is set
            // whatever value DPTSID has.
            string tribute = CalculateTribute(xmlData?.DPTSID);
            string tributeName = CalculateTributeName(tribute);
            result.PartyTaxScheme[0].TaxScheme = CrearTaxScheme(tribute, tributeName);
            result.PartyLegalEntity = new[]
            {
                new PartyLegalEntityType
                {
                    RegistrationName = xmlData.DPPLERegistrationName,
                    CompanyID =
                        CrearIdentifierType(xmlData.DPPLECompanyID, xmlData.DPPLECompanyIDSchemeName,
                            xmlData.DPPLECompanyIDSchemeID, "195", "CO, DIAN (Dirección de Impuestos y Aduanas Nacionales)"),
                    CorporateRegistrationScheme = xmlData.DPLECorporateRegistrationSchemeName == null ? null : new CorporateRegistrationSchemeType
                    {
                        Name = xmlData.DPLECorporateRegistrationSchemeName
                    }
                }
            };
            // The note is always wrapped in a one-item list, so a null DeliveryContactNote reaches
            // CrearContact as a list holding null.
            result.Contact = CrearContact(xmlData?.DeliveryContactName,
                xmlData?.DeliveryContactTelephone, xmlData?.DeliveryContactTelefax,
                xmlData?.DeliveryContactElectronicMail, new List<string> { xmlData?.DeliveryContactNote });
        }
        catch (Exception ex)
        {
            Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", "_ _ _ _", "", ex.Message,
                ex.StackTrace, "", "", "", "", "", "");
        }

        return result;
    }

    /// <summary>
    /// Resolution data for the issuer company, authorization and prefix is loaded here, before
    /// BuildXml runs, so later steps can rely on it.
    /// </summary>
    public BuildFevpXmlNew(string tipoDeDocumento, ElectronicInvoiceXmlDto valoresXML, string xmlFileRoute,
        string softwareEnviarDian)
    {
        Eventos = new ProcesarEventos();
        xmlData = valoresXML;
        this.documentType = tipoDeDocumento;
        this.softwareEnviarDian = softwareEnviarDian;
        this.xmlFileRoute = xmlFileRoute;
        new FuncionesDianComplementarias().CargarDatosResolucion(valoresXML?.STSCompanyID, valoresXML?.InvoiceAuthorization, valoresXML?.Prefix);
    }

    /// <summary>
    /// Only "Invoice", "CreditNote" and "DebitNote" build a document; any other type returns
    /// without building or writing anything.
    /// </summary>
    public void BuildXml()
    {
       switch(this.documentType)
        {
            case "Invoice":
                var invoicenNL = this.CreateInvoiceType();
                if (this.softwareEnviarDian.IsValidString())
                {
                    // The built document is saved only when the flag is exactly "SI"
                    // (case-sensitive); otherwise it is built and discarded. The file is the route
                    // plus "_SinFirma.xml", e.g. "out/F1" gives "out/F1_SinFirma.xml".
                    if (this.softwareEnviarDian == "SI")
                    {
                        EscribirArchivos.SaveXmlInFile(invoicenNL, this.xmlFileRoute + "_SinFirma.xml");
                    }
                }
                break;
            case "CreditNote":
                var creditnoteNL = this.CreateCreditNoteType();
                if (this.softwareEnviarDian.IsValidString())
                {
                    if (this.softwareEnviarDian == "SI")
                    {
                        EscribirArchivos.SaveXmlInFile(creditnoteNL, this.xmlFileRoute + "_SinFirma.xml");
                    }
                }
                break;
            case "DebitNote":
                var debitnoteNL = this.CreateDebitNoteType();
                if (this.softwareEnviarDian.IsValidString())
                {
                    if (this.softwareEnviarDian == "SI")
                    {
                        EscribirArchivos.SaveXmlInFile(debitnoteNL, this.xmlFileRoute + "_SinFirma.xml");
                    }
                }
                break; 
           default:
                return;

        }
    }


    /// <summary>
    /// The security code is the hash of softwareId, then the PIN, then the document number
    /// concatenated with no separators; when no valid PIN is stored, the fixed value "00842" is
    /// used instead.
    /// </summary>
    private static string GenerarCodigoSguridad(string softwareId, string numeroDocumento)
    {
        string pinEnviar = GuardarEventosProcesamiento.documentoPinSoftware.IsValidString()
            ? GuardarEventosProcesamiento.documentoPinSoftware
            : "00842";
        string hashPrevio = softwareId + pinEnviar + numeroDocumento;
        return EncriptarSHA384.GenerateHash(hashPrevio);
    }

    /// <summary>
    /// Returns the lower-case hash of the identifier chain; the raw chain is kept in
    /// documentoCadenaCUFE before hashing.
    /// </summary>
    private string GenerarCUFE(TaxTotalType[] taxTotal, decimal lineExtensionAmount, decimal payableAmount)
    {
        string cufe;
        try
        {
            Dictionary<string, string> taxes =
                GenerarDiccionarioConValoresDeImpuestos(taxTotal);
            // Habilitar si es factura electrónica diferente a contingencia
            if (documentType == "Invoice" && xmlData.TypeCode != "03" && xmlData.TypeCode != "04" &&
                xmlData.TypeCode != "05")
            {
                cufe = GenerateCufeFevp(taxes, lineExtensionAmount, payableAmount);
            }
            else
            {
                cufe = GenerateCudeFevp(taxes, lineExtensionAmount, payableAmount);
            }

            GuardarEventosProcesamiento.documentoCadenaCUFE = cufe;
            cufe = EncriptarSHA384.GenerateHash(cufe);
        }
        catch (Exception ex)
        {
            Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", GuardarEventosProcesamiento.DocumentoIndiceAProcesar + "_ _ _ _", "", ex.Message,
                ex.StackTrace, "", "", "", "", "", "");
            // On failure the value from xmlData.Cufe, or an empty string, is returned as it stands
            // without being hashed, only lower-cased.
            cufe = xmlData.Cufe == null ? "" : xmlData.Cufe;
        }

        return cufe.ToLower();
    }

    /// <summary>
    /// Maps each tax scheme ID to its total tax amount as text, and guarantees that keys "01", "04"
    /// and "03" exist so the chain builders can index them directly.
    /// </summary>
    private Dictionary<string, string> GenerarDiccionarioConValoresDeImpuestos(TaxTotalType[] taxTotal)
    {
        var taxes = new Dictionary<string, string>();
        try
        {
            var taxTotalSafe = taxTotal ?? Array.Empty<TaxTotalType>();
            foreach (TaxTotalType tax in taxTotalSafe.Where(tax => tax != null))
            {
                decimal taxAmount = tax?.TaxAmount?.Value ?? 0;
                // Se llena un diccionario con los valores correspondientes a la cadena que se usará en la función de
                // generar código de cufe
                string taxValue = string.Format(CultureInfo.InvariantCulture, "{0:0.00}",
                    Math.Truncate(taxAmount * 100) / 100);
                // The key comes only from the first subtotal's tax scheme ID; a missing ID gives a
                // null key, and ContainsKey then throws ArgumentNullException, which the catch
                // below logs and rethrows.
                string taxCode = tax != null
                    ? tax.TaxSubtotal?.ElementAtOrDefault(0)?.TaxCategory?.TaxScheme?.ID?.Value
                    : null;
                // When two totals share a scheme ID, the first one wins and later ones are
                // ignored.
                if (!taxes.ContainsKey(taxCode))
                {
                    taxes.Add(taxCode, taxValue);
                }
            }

            // Absent taxes are filled with "0.00", so a document with only tax "01" of 190.25
            // yields {01: "190.25", 04: "0.00", 03: "0.00"}.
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
            Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "",
                GuardarEventosProcesamiento.DocumentoIndiceAProcesar + "_ _ _ _", "", ex.Message,
                ex.StackTrace, "", "", "", "", "", "");
            throw ex;
        }

        return taxes;
    }

    /// <summary>
    /// Concatenates the chain in a fixed order: document ID, issue date and time, line total, each
    /// tax code followed by its amount in the order 01, 04, 03, payable total, both company IDs,
    /// the technical key and the environment. For example, taxes of 190.25/0.00/0.00 contribute
    /// "01190.25040.00030.00".
    /// </summary>
    private string GenerateCufeFevp(Dictionary<string, string> taxes, decimal lineExtensionAmount, decimal payableAmount)
    {
        return xmlData.DocumentoID
               + xmlData.IssueDate
               + xmlData.IssueTime
               + string.Format(CultureInfo.InvariantCulture, "{0:0.00}",
                   Math.Truncate(lineExtensionAmount * 100) / 100) //Valor Factura
               + "01" +
               taxes["01"]
               + "04" +
               taxes["04"]
               + "03" +
               taxes["03"]
               + string.Format(CultureInfo.InvariantCulture, "{0:0.00}",
                   Math.Truncate(payableAmount * 100) / 100) //Total de factura con impuestos
               + xmlData.STSCompanyID
               + xmlData.CTSCompanyID
               + GuardarEventosProcesamiento.documentoClaveTecnica
               + xmlData.SoftwareAmbiente;
    }

    /// <summary>
    /// Same order and formatting as GenerateCufeFevp; the only difference is that the software PIN
    /// takes the technical key's place.
    /// </summary>
    private string GenerateCudeFevp(Dictionary<string, string> taxes, decimal lineExtensionAmount, decimal payableAmount)
    {
        return xmlData.DocumentoID
               + xmlData.IssueDate
               + xmlData.IssueTime
               + string.Format(CultureInfo.InvariantCulture, "{0:0.00}",
                   Math.Truncate(lineExtensionAmount * 100) / 100) //Valor Factura
               + "01" +
               taxes["01"]
               + "04" +
               taxes["04"]
               + "03" +
               taxes["03"]
               + string.Format(CultureInfo.InvariantCulture, "{0:0.00}",
                   Math.Truncate(payableAmount * 100) / 100) //Total de factura con impuestos
               + xmlData.STSCompanyID
               + xmlData.CTSCompanyID
               + GuardarEventosProcesamiento.documentoPinSoftware
               + xmlData.SoftwareAmbiente;
    }

    /// <summary>
    /// Builds the API request data by copying the processing configuration held in
    /// GuardarEventosProcesamiento into a new Partnership, with UBL21 set to "true".
    /// </summary>
    private UBL2.DIAN.DATA LLenarDATAConsumoAPI()
    {
        // Partnership is created in the initializer, so the property assignments below cannot hit
        // a null Partnership.
        UBL2.DIAN.DATA DCONSUMO = new UBL2.DIAN.DATA
        {
            UBL21 = "true",
            Partnership = new UBL2.DIAN.DATAPartnership()
        };
        try
        {
            DCONSUMO.Partnership.ID = GuardarEventosProcesamiento.IdEmpresa;
            DCONSUMO.Partnership.SoftwareProviderID = GuardarEventosProcesamiento.SoftwareProviderID;
            DCONSUMO.Partnership.SetTestID = GuardarEventosProcesamiento.SetID;
            DCONSUMO.Partnership.TechKey = GuardarEventosProcesamiento.TechKey;
            DCONSUMO.Partnership.NombreConfiguracion = GuardarEventosProcesamiento.NombreConfiguracion;
            DCONSUMO.Partnership.RutaPDFConfigurada = GuardarEventosProcesamiento.RutaPDFConfigurada;
            DCONSUMO.Partnership.CertificadoFirma = GuardarEventosProcesamiento.CertificadoFirma;
            DCONSUMO.Partnership.CertificadoContrasena = GuardarEventosProcesamiento.CertificadoContrasena;
            DCONSUMO.Partnership.IdSoftware = GuardarEventosProcesamiento.IdSoftware;
            DCONSUMO.Partnership.PINSoftware = GuardarEventosProcesamiento.PinSoftware;
            DCONSUMO.Partnership.ClaimedRole = GuardarEventosProcesamiento.ClaimedRole;
            DCONSUMO.Partnership.CodigoPPP = GuardarEventosProcesamiento.CodigoPPP;
        }
        catch (Exception ex)
        {
            Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", GuardarEventosProcesamiento.DocumentoIndiceAProcesar + "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
            // Unlike most builders here, a failure is logged and then rethrown, so the caller
            // receives the exception instead of a partly filled object.
            throw ex;
        }

        return DCONSUMO;
    }


   
    /// <summary>
    /// Fills the invoice-specific parts first and then calls DocumentoElectronicoLlenarxmlData for
    /// the shared parts; an exception is logged and the partly filled invoice is still returned.
    /// </summary>
    private InvoiceType CreateInvoiceType()
    {
        InvoiceType facturaElectronica = new InvoiceType();
        try
        {
            facturaElectronica.DueDate = xmlData?.DueDate;
            FuncionesDianComplementarias clase = new FuncionesDianComplementarias();
            // When EsContingenciaDIANFEVP reports true, the type code is forced to "04",
            // overriding xmlData.TypeCode.
            facturaElectronica.InvoiceTypeCode = clase.EsContingenciaDIANFEVP() ? "04" : xmlData?.TypeCode;
            facturaElectronica.DeliveryTerms = DeliveryTerms();
            // Prepaid payments and withholding totals are built only when their source lists pass
            // EsListaValida(true); otherwise the elements are left null.
            facturaElectronica.PrepaidPayment = xmlData?.PrepaidPaymentID?.EsListaValida(true) == true ? PrepaidPayment() : null;
            facturaElectronica.WithholdingTaxTotal = xmlData?.WTTTaxAmountValue?.EsListaValida(true) == true ? CrearTaxTotal(xmlData?.WTTTaxAmountValue, xmlData?.WTTTSTaxableAmountValue, xmlData?.WTTTSTaxAmountValue,
                xmlData?.WTTSPercent, xmlData?.WTTTSTaxSchemeID, xmlData?.WTTTSTaxSchemeName, null, null, null, xmlData?.DocumentCurrencyCode) : null;
            if (xmlData?.InvoiceLineID.EsListaValida(false) == true)
            {
                if (xmlData?.InvoiceLineID?.Any(x => x != null) == true)
                {
                    // The array length is the full count of line IDs, including null entries, as
                    // long as at least one ID is non-null; InvoiceLine then fills the array that
                    // was passed in.
                    facturaElectronica.InvoiceLine = new InvoiceLineType[xmlData.InvoiceLineID.Count];
                }
                else
                {
                    // When every line ID is null, an empty array is used, so InvoiceLine still
                    // receives a non-null array.
                    facturaElectronica.InvoiceLine = Array.Empty<InvoiceLineType>();
                }
                InvoiceLine(facturaElectronica.InvoiceLine);
            }
            DocumentoElectronicoLlenarxmlData(facturaElectronica);
        }
        catch (Exception ex)
        {
            Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", GuardarEventosProcesamiento.DocumentoIndiceAProcesar + "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
        }

        return facturaElectronica;
    }

    /// <summary>
    /// Sets the parts shared by every document type: namespace prefixes, UBL version,
    /// customization, profile, extensions, environment and document ID. Errors are logged and
    /// swallowed, so the document may be left partly filled.
    /// </summary>
    private void DocumentoBaseLlenarxmlData(IUblBaseDocumentType baseDocumentXML)
    {
        try
        {
            baseDocumentXML.Xmlns.Add("xades", "http://uri.etsi.org/01903/v1.3.2#");
            baseDocumentXML.Xmlns.Add("xades141", "http://uri.etsi.org/01903/v1.4.1#");
            baseDocumentXML.Xmlns.Add("ds", "http://www.w3.org/2000/09/xmldsig#");
            baseDocumentXML.Xmlns.Add("ext", "urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2");
            baseDocumentXML.Xmlns.Add("sts", "dian:gov:co:facturaelectronica:Structures-2-1");

            baseDocumentXML.UBLVersionID = "UBL 2.1";
            baseDocumentXML.CustomizationID = xmlData.CustomizationID;
            // The profile text depends only on TypeCode: "01"–"04" are invoices, "91" credit
            // notes, "92" debit notes, and any other code gets the generic "DIAN 2.1".
            if (xmlData?.TypeCode == "01" || xmlData?.TypeCode == "02" || xmlData?.TypeCode == "03" || xmlData?.TypeCode == "04")
            {
                baseDocumentXML.ProfileID = "DIAN 2.1: Factura Electrónica de Venta";
            }
            else if (xmlData?.TypeCode == "91")
            {
                baseDocumentXML.ProfileID = "DIAN 2.1: Nota Crédito de Factura Electrónica de Venta"; 
            }
            else if (xmlData?.TypeCode == "92")
            {
                baseDocumentXML.ProfileID = "DIAN 2.1: Nota Débito de Factura Electrónica de Venta";
            }
            else
            {
                baseDocumentXML.ProfileID = "DIAN 2.1";
            }    
            baseDocumentXML.UBLExtensions = CrearUBLExtension();
            // The environment value is the same SoftwareAmbiente that ends the identifier chain,
            // so both stay consistent.
            baseDocumentXML.ProfileExecutionID = xmlData.SoftwareAmbiente;
            baseDocumentXML.ID = xmlData.DocumentoID;
        }
        catch (Exception ex)
        {
            Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", GuardarEventosProcesamiento.DocumentoIndiceAProcesar + "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "");
        }
    }
}
