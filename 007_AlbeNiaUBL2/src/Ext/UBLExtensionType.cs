using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Xml.Serialization;
using AlbeNia.UBL2.DIAN;

namespace AlbeNia.Ubl2.Ext
{
    /// <summary>
    /// One ext:UBLExtension; its content carries the DIAN extensions, the custom fields or, once
    /// signed, the signature.
    /// </summary>
    [GeneratedCodeAttribute("ublxsd", "2.1.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2")]
    public class UBLExtensionType
    {
        public ExtensionContent ExtensionContent { get; set; }
    }
}
