using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Xml.Serialization;
using AlbeNia.Ubl2.Cac;
using AlbeNia.Ubl2.Udt;

namespace AlbeNia.UBL2.Sts.DIAN
{
    /// <summary>
    /// sts:DianExtensions of a DIAN 2.1 document, written inside the first ext:ExtensionContent.
    /// </summary>
    [GeneratedCodeAttribute("ublxsd", "2.1.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "dian:gov:co:facturaelectronica:Structures-2-1")]
    public class DianExtensions
    {
        /// <summary>
        /// Numbering authorization; only invoices carry it.
        /// </summary>
        public DianExtensionsInvoiceControl InvoiceControl { get; set; }

        public CountryType InvoiceSource { get; set; }

        public DianExtensionsSoftwareProvider SoftwareProvider { get; set; }

        public IdentifierType SoftwareSecurityCode { get; set; }

        public DianExtensionsAuthorizationProvider AuthorizationProvider { get; set; }

        public string QRCode { get; set; }
    }

    [GeneratedCodeAttribute("ublxsd", "2.1.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(AnonymousType = true, Namespace = "dian:gov:co:facturaelectronica:Structures-2-1")]
    public class DianExtensionsInvoiceControl
    {
        public NumericType InvoiceAuthorization { get; set; }

        public PeriodType AuthorizationPeriod { get; set; }

        public DianExtensionsInvoiceControlAuthorizedInvoices AuthorizedInvoices { get; set; }
    }

    [GeneratedCodeAttribute("ublxsd", "2.1.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(AnonymousType = true, Namespace = "dian:gov:co:facturaelectronica:Structures-2-1")]
    public class DianExtensionsInvoiceControlAuthorizedInvoices
    {
        public string Prefix { get; set; }

        public long From { get; set; }

        public long To { get; set; }
    }

    [GeneratedCodeAttribute("ublxsd", "2.1.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(AnonymousType = true, Namespace = "dian:gov:co:facturaelectronica:Structures-2-1")]
    public class DianExtensionsSoftwareProvider
    {
        public IdentifierType ProviderID { get; set; }

        public IdentifierType SoftwareID { get; set; }
    }

    [GeneratedCodeAttribute("ublxsd", "2.1.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(AnonymousType = true, Namespace = "dian:gov:co:facturaelectronica:Structures-2-1")]
    public class DianExtensionsAuthorizationProvider
    {
        public IdentifierType AuthorizationProviderID { get; set; }
    }
}
