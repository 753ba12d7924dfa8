using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Xml;
using System.Xml.Serialization;

namespace AlbeNia.Ubl2.Udt
{
    [GeneratedCodeAttribute("ublxsd", "2.1.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:UnqualifiedDataTypes-2")]
    public class CodeType
    {
        [XmlAttribute(DataType = "normalizedString")]
        public string listName { get; set; }

        [XmlAttribute(DataType = "normalizedString")]
        public string listAgencyID { get; set; }

        [XmlAttribute]
        public string listAgencyName { get; set; }

        [XmlAttribute(DataType = "anyURI")]
        public string listSchemeURI { get; set; }

        [XmlText(DataType = "normalizedString")]
        public string Value { get; set; }

        /// <summary>
        /// Null stays null, so an unset code leaves its element out.
        /// </summary>
        public static implicit operator CodeType(string value) => value is null ? null : new CodeType { Value = value };
    }
}
