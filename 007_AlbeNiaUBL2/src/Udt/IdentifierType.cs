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
    public class IdentifierType
    {
        [XmlAttribute(DataType = "normalizedString")]
        public string schemeID { get; set; }

        [XmlAttribute]
        public string schemeName { get; set; }

        [XmlAttribute(DataType = "normalizedString")]
        public string schemeAgencyID { get; set; }

        [XmlAttribute]
        public string schemeAgencyName { get; set; }

        [XmlText(DataType = "normalizedString")]
        public string Value { get; set; }

        /// <summary>
        /// Null stays null, so an unset identifier leaves its element out.
        /// </summary>
        public static implicit operator IdentifierType(string value) => value is null ? null : new IdentifierType { Value = value };

        /// <summary>
        /// A null identifier gives null text.
        /// </summary>
        public static explicit operator string(IdentifierType @this) => @this?.Value;
    }
}
