using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Xml.Serialization;

namespace AlbeNia.Ubl2.Cac
{
    [GeneratedCodeAttribute("ublxsd", "2.1.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2")]
    public class BillingReferenceType
    {
        public DocumentReferenceType InvoiceDocumentReference { get; set; }

        public DocumentReferenceType CreditNoteDocumentReference { get; set; }

        public DocumentReferenceType DebitNoteDocumentReference { get; set; }
    }
}
