/*
 * Wraps a DateTime in a reference type so the payroll classes can hold a date that is null when
 * absent and build it from XML-style date text through implicit conversions.
 */
namespace AlbeNia.UBL2.common.nomina.NominasIndividual
{
    using System;
    using System.Text.Json;
    using System.Text.Json.Serialization;
    using System.Xml;
    using System.Xml.Serialization;

    public class DateType
    {
        [XmlIgnore]
        public DateTime Value { get; set; }

        public static implicit operator DateType(DateTime value) => new DateType() { Value = value };

        public static implicit operator DateTime(DateType @this) => @this.Value;

        /// <summary>
        /// Null or blank text gives null rather than a default date, so the owning attribute stays
        /// unset. Other text goes through XmlConvert in round-trip mode: "2021-06-30" becomes 30
        /// June 2021 with unspecified kind, and malformed text throws FormatException.
        /// </summary>
        public static implicit operator DateType(string value) => !string.IsNullOrWhiteSpace(value) ? new DateType { Value = XmlConvert.ToDateTime(value, XmlDateTimeSerializationMode.RoundtripKind)} : null;
    }
}
