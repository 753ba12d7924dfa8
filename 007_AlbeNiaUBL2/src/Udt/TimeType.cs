using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Text.RegularExpressions;
using System.Xml;
using System.Xml.Serialization;

namespace AlbeNia.Ubl2.Udt
{
    [GeneratedCodeAttribute("ublxsd", "2.1.0.0")]
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:UnqualifiedDataTypes-2")]
    public class TimeType
    {
        [XmlIgnore]
        public DateTime Value { get; set; }

        /// <summary>
        /// Offset read with the text ("Z", "-05:00"), kept so the time is written back exactly as
        /// read: the document's hash is computed over that text.
        /// </summary>
        private string offset;

        /// <summary>
        /// Only the time portion is written as text. A value read from text keeps its clock time
        /// and offset ("10:15:30-05:00" stays "10:15:30-05:00"); a value set from a DateTime gets
        /// its round-trip offset, so "2024-01-02T10:00:00-05:00" becomes "10:00:00-05:00".
        /// </summary>
        [XmlText]
        public string ValueAsXmlString
        {
            get => XmlConvert.ToString(Value, offset is null ? XmlDateTimeSerializationMode.RoundtripKind : XmlDateTimeSerializationMode.Unspecified).Split('T')[1] + offset;
            set
            {
                Match zona = Regex.Match(value, @"(Z|[+-]\d{2}:\d{2})$");
                Value = XmlConvert.ToDateTime(zona.Success ? value.Substring(0, zona.Index) : value, XmlDateTimeSerializationMode.Unspecified);
                offset = zona.Success ? zona.Value : null;
            }
        }

        public static implicit operator TimeType(DateTime value) => new TimeType { Value = value };

        /// <summary>
        /// Blank text gives null; text that is not an XML time throws.
        /// </summary>
        public static implicit operator TimeType(string value) => !string.IsNullOrWhiteSpace(value) ? new TimeType { ValueAsXmlString = value } : null;
    }
}
