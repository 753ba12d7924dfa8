/*
 * Wraps a DateTime as a time of day. It converts implicitly to and from DateTime and from text,
 * and writes only the part after the 'T' of the XML round-trip string as element text.
 */
namespace AlbeNia.UBL2.common.nomina.NominasIndividual
{
    using System;
    using System.Linq;
    using System.Text.Json;
    using System.Text.Json.Serialization;
    using System.Xml;
    using System.Xml.Serialization;

    public class TimeType
    {
        [XmlIgnore]
        public DateTime Value { get; set; }

        public static implicit operator TimeType(DateTime value) => new TimeType() { Value = value };

        public static implicit operator DateTime(TimeType @this) => @this.Value;

        [XmlText]
        public string ValueAsXmlString
        {
            // The round-trip string is split at 'T' and the last piece kept. For example
            // 2021-06-01 10:15:00.5 in UTC gives "2021-06-01T10:15:00.5Z", which yields
            // "10:15:00.5Z".
            get => XmlConvert.ToString(Value, XmlDateTimeSerializationMode.RoundtripKind).Split(new[] { 'T' }).Last();
            set => Value = XmlConvert.ToDateTime(value, XmlDateTimeSerializationMode.RoundtripKind);
        }

        /// <summary>
        /// Blank text yields null; otherwise the text goes through the setter above and throws
        /// FormatException if XmlConvert cannot parse it.
        /// </summary>
        public static implicit operator TimeType(string value) => !string.IsNullOrWhiteSpace(value) ? new TimeType { ValueAsXmlString = value } : null;
    }
}
