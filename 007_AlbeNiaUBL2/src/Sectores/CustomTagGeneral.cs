using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Xml.Serialization;

namespace AlbeNia.Ubl2.Sectores
{
    /// <summary>
    /// Sector tag of the extension content: a sequence of Name, Value and Interoperabilidad
    /// elements, with ItemsElementName telling which element each item is written as.
    /// </summary>
    [GeneratedCodeAttribute("ublxsd", "2.1.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(AnonymousType = true, Namespace = "urn:oasis:names:specification:ubl:schema:xsd:Invoice-2")]
    public class CustomTagGeneral
    {
        [XmlElement("Interoperabilidad", typeof(CustomTagGeneralInteroperabilidad))]
        [XmlElement("Name", typeof(string))]
        [XmlElement("Value", typeof(string))]
        [XmlChoiceIdentifier("ItemsElementName")]
        public object[] Items { get; set; }

        [XmlElement("ItemsElementName")]
        [XmlIgnore()]
        public ItemsChoiceType[] ItemsElementName { get; set; }
    }

    [GeneratedCodeAttribute("ublxsd", "2.1.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(AnonymousType = true, Namespace = "urn:oasis:names:specification:ubl:schema:xsd:Invoice-2")]
    public class CustomTagGeneralInteroperabilidad
    {
        public CustomTagGeneralInteroperabilidadGroup Group { get; set; }
    }

    [GeneratedCodeAttribute("ublxsd", "2.1.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(AnonymousType = true, Namespace = "urn:oasis:names:specification:ubl:schema:xsd:Invoice-2")]
    public class CustomTagGeneralInteroperabilidadGroup
    {
        [XmlElement("Collection")]
        public CustomTagGeneralInteroperabilidadGroupCollection[] Collection { get; set; }

        [XmlAttribute()]
        public string schemeName { get; set; }
    }

    [GeneratedCodeAttribute("ublxsd", "2.1.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(AnonymousType = true, Namespace = "urn:oasis:names:specification:ubl:schema:xsd:Invoice-2")]
    public class CustomTagGeneralInteroperabilidadGroupCollection
    {
        [XmlElement("AdditionalInformation")]
        public CustomTagGeneralInteroperabilidadGroupCollectionAdditionalInformation[] AdditionalInformation { get; set; }

        [XmlAttribute()]
        public string schemeName { get; set; }
    }

    [GeneratedCodeAttribute("ublxsd", "2.1.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(AnonymousType = true, Namespace = "urn:oasis:names:specification:ubl:schema:xsd:Invoice-2")]
    public class CustomTagGeneralInteroperabilidadGroupCollectionAdditionalInformation
    {
        public string Name { get; set; }

        public CustomTagGeneralInteroperabilidadGroupCollectionAdditionalInformationValue Value { get; set; }
    }

    /// <summary>
    /// Value text with optional scheme attributes, which only some fields carry.
    /// </summary>
    [GeneratedCodeAttribute("ublxsd", "2.1.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(AnonymousType = true, Namespace = "urn:oasis:names:specification:ubl:schema:xsd:Invoice-2")]
    public class CustomTagGeneralInteroperabilidadGroupCollectionAdditionalInformationValue
    {
        [XmlAttribute()]
        public string schemeID { get; set; }

        [XmlAttribute()]
        public string schemeName { get; set; }

        [XmlText()]
        public string Value { get; set; }
    }
}
