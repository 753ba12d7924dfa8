using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Xml.Serialization;
using AlbeNia.Ubl2.Udt;

namespace AlbeNia.UBL2242
{
    /// <summary>
    /// Invoice of the older DIAN 2242 (UBL 2.0) format, root fe:Invoice. Its parties are single objects, unlike UBL 2.1, and only the members read back from such files are mapped; other elements are skipped on reading.
    /// </summary>
    [GeneratedCodeAttribute("ublxsd", "2.0.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "http://www.dian.gov.co/contratos/facturaelectronica/v1")]
    [XmlRoot(Namespace = "http://www.dian.gov.co/contratos/facturaelectronica/v1", IsNullable = false)]
    public class Invoice
    {
        [XmlArray(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2")]
        [XmlArrayItem("UBLExtension", IsNullable = false)]
        public InvoiceUBLExtension[] UBLExtensions { get; set; }

        [XmlElement(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2")]
        public IdentifierType ID { get; set; }

        [XmlElement(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2", DataType = "date")]
        public DateTime IssueDate { get; set; }

        [XmlElement(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2", DataType = "time")]
        public DateTime IssueTime { get; set; }

        [XmlElement(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2")]
        public string DocumentCurrencyCode { get; set; }

        [XmlElement(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2")]
        public InvoiceOrderReference OrderReference { get; set; }

        public InvoiceCustomerParty AccountingCustomerParty { get; set; }

        public InvoiceMonetaryTotal LegalMonetaryTotal { get; set; }
    }

    [GeneratedCodeAttribute("ublxsd", "2.0.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2")]
    public class InvoiceUBLExtension
    {
        public InvoiceExtensionContent ExtensionContent { get; set; }
    }

    [GeneratedCodeAttribute("ublxsd", "2.0.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2")]
    public class InvoiceExtensionContent
    {
        [XmlElement(Namespace = "http://www.dian.gov.co/contratos/facturaelectronica/v1/Structures")]
        public InvoiceDianExtensions DianExtensions { get; set; }
    }

    [GeneratedCodeAttribute("ublxsd", "2.0.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "http://www.dian.gov.co/contratos/facturaelectronica/v1/Structures")]
    public class InvoiceDianExtensions
    {
        public InvoiceControl InvoiceControl { get; set; }
    }

    [GeneratedCodeAttribute("ublxsd", "2.0.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "http://www.dian.gov.co/contratos/facturaelectronica/v1/Structures")]
    public class InvoiceControl
    {
        public InvoiceAuthorizedInvoices AuthorizedInvoices { get; set; }
    }

    [GeneratedCodeAttribute("ublxsd", "2.0.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "http://www.dian.gov.co/contratos/facturaelectronica/v1/Structures")]
    public class InvoiceAuthorizedInvoices
    {
        public string Prefix { get; set; }

        public long From { get; set; }

        public long To { get; set; }
    }

    [GeneratedCodeAttribute("ublxsd", "2.0.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2")]
    public class InvoiceOrderReference
    {
        [XmlElement(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2")]
        public IdentifierType ID { get; set; }
    }

    [GeneratedCodeAttribute("ublxsd", "2.0.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "http://www.dian.gov.co/contratos/facturaelectronica/v1")]
    public class InvoiceCustomerParty
    {
        public InvoiceParty Party { get; set; }
    }

    [GeneratedCodeAttribute("ublxsd", "2.0.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "http://www.dian.gov.co/contratos/facturaelectronica/v1")]
    public class InvoiceParty
    {
        [XmlElement(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2")]
        public InvoicePartyIdentification PartyIdentification { get; set; }

        public InvoiceLocation PhysicalLocation { get; set; }

        public InvoicePartyTaxScheme PartyTaxScheme { get; set; }

        public InvoicePerson Person { get; set; }
    }

    [GeneratedCodeAttribute("ublxsd", "2.0.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2")]
    public class InvoicePartyIdentification
    {
        [XmlElement(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2")]
        public IdentifierType ID { get; set; }
    }

    [GeneratedCodeAttribute("ublxsd", "2.0.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "http://www.dian.gov.co/contratos/facturaelectronica/v1")]
    public class InvoiceLocation
    {
        public InvoiceAddress Address { get; set; }
    }

    [GeneratedCodeAttribute("ublxsd", "2.0.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "http://www.dian.gov.co/contratos/facturaelectronica/v1")]
    public class InvoiceAddress
    {
        [XmlElement(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2")]
        public string Department { get; set; }

        [XmlElement(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2")]
        public string CityName { get; set; }

        [XmlElement(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2")]
        public InvoiceAddressLine AddressLine { get; set; }
    }

    [GeneratedCodeAttribute("ublxsd", "2.0.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2")]
    public class InvoiceAddressLine
    {
        [XmlElement(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2")]
        public string Line { get; set; }
    }

    [GeneratedCodeAttribute("ublxsd", "2.0.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "http://www.dian.gov.co/contratos/facturaelectronica/v1")]
    public class InvoicePartyTaxScheme
    {
        [XmlElement(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2")]
        public string TaxLevelCode { get; set; }
    }

    [GeneratedCodeAttribute("ublxsd", "2.0.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "http://www.dian.gov.co/contratos/facturaelectronica/v1")]
    public class InvoicePerson
    {
        [XmlElement(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2")]
        public string FirstName { get; set; }

        [XmlElement(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2")]
        public string FamilyName { get; set; }
    }

    [GeneratedCodeAttribute("ublxsd", "2.0.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "http://www.dian.gov.co/contratos/facturaelectronica/v1")]
    public class InvoiceMonetaryTotal
    {
        [XmlElement(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2")]
        public AmountType LineExtensionAmount { get; set; }

        [XmlElement(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2")]
        public AmountType TaxExclusiveAmount { get; set; }

        [XmlElement(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2")]
        public AmountType PayableAmount { get; set; }
    }
}
