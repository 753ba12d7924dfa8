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
    public class DateType
    {
        [XmlText(DataType = "date")]
        public DateTime Value { get; set; }

        public static implicit operator DateType(DateTime value) => new DateType { Value = value };

        /// <summary>
        /// Blank text gives null; other text is read with round-trip rules and invalid input throws.
        /// </summary>
        public static implicit operator DateType(string value) => !string.IsNullOrWhiteSpace(value) ? new DateType { Value = XmlConvert.ToDateTime(value, XmlDateTimeSerializationMode.RoundtripKind) } : null;
    }
}
