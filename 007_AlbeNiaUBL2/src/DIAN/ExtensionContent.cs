using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Xml.Serialization;
using AlbeNia.UBL2.Sts.DIAN;
using AlbeNia.Ubl2.Sectores;

namespace AlbeNia.UBL2.DIAN
{
    [GeneratedCodeAttribute("ublxsd", "2.1.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2")]
    public class ExtensionContent
    {
        [XmlElement(Namespace = "dian:gov:co:facturaelectronica:Structures-2-1")]
        public DianExtensions DianExtensions { get; set; }
        [XmlElement(Namespace = "dian:gov:co:facturaelectronica:Structures-2-1")]
        public CustomTagGeneral CustomTagGeneral { get; set; }

        [XmlElement(ElementName = "CustomFieldExtension", IsNullable = false, Namespace = "urn:oasis:names:specification:ubl:schema:xsd:Invoice-2")]
        public CustomFieldExtension CustomFieldExtension { get; set; }
    }

}
