/*
 * Holds the general header data of a document: fixed short codes, identifier strings, a generation
 * date and time, a period code and an exchange rate. Date and time are parsed into DateType and
 * TimeType and re-formatted on read. The period and rate are parsed into nullable numbers, so
 * missing or invalid text leaves those attributes out.
 */
namespace AlbeNia.UBL2.common.nomina.NominasIndividual
{
    using System;
    using System.Globalization;
    using System.Text.Json;
    using System.Text.Json.Serialization;
    using System.Xml;
    using System.Xml.Serialization;

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class InformacionGeneral
    {
        /// <summary>
        /// Filled through TimeType's string conversion, but read back with its own format below
        /// rather than through TimeType.ValueAsXmlString.
        /// </summary>
        private TimeType horaGen;
        private DateType fechaGen;
        private decimal? trm;
        /// <summary>
        /// Null whenever the last assigned text did not parse as a short.
        /// </summary>
        private short? periodo;

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Version { get; set; }

        /// <summary>
        /// Non-nullable, so it is emitted even when unset, as 0; the same holds for TipoXML.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public short Ambiente { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public short TipoXML { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string CUNE { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string EncripCUNE { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string FechaGen
        {
            get
            {
                // Takes just the calendar date; any time in the parsed value is discarded.
                return this.fechaGen is null ? null : this.fechaGen.Value.ToString("yyyy-MM-dd");
            }
            set
            {
                fechaGen = value;
            }
        }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string HoraGen
        {
            get
            {
                // "zzz" appends a signed offset with a colon, so the attribute looks like
                // "14:05:09-05:00".
                return this.horaGen is null ? null : this.horaGen.Value.ToString("HH:mm:sszzz");
            }
            set
            {
                // Blank text gives null; other text is parsed by XmlConvert in round-trip mode and
                // throws FormatException if it cannot be read.
                horaGen = value;
            }
        }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string PeriodoNomina
        {
            get
            {
                return this.periodo.HasValue is false ? null : this.periodo.ToString();
            }
            set
            {
                // Parsed with the current culture and integer style only; "4" gives 4, while
                // "40000" overflows a short and "4.0" has a decimal point, so both leave the
                // period null.
                this.periodo = short.TryParse(value, out var result) ? result : null;
            }
        }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string TipoMoneda { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string TRM
        {
            get
            {
                return this.trm.HasValue is false ? null : this.trm.ToString();
            }
            set
            {
                // Uses the invariant culture and currency style like the amount classes:
                // "3,850.25" is stored as 3850.25, and unparseable text stores null.
                trm = decimal.TryParse(value, NumberStyles.Currency, CultureInfo.InvariantCulture, out var result) ? result : null;
            }
        }
    }
}
