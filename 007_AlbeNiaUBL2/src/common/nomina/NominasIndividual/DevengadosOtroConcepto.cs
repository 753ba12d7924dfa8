/*
 * Pairs a free-text description with two optional amounts. The amounts are parsed into nullable
 * decimals when set and turned back into strings when read, so unreadable or missing amounts
 * disappear from the XML while the description is passed through as given.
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
    public class DevengadosOtroConcepto
    {
        private decimal? conceptoS;
        /// <summary>
        /// Backs ConceptoNS despite the differing spelling; renaming it needs both accessors below
        /// changed together.
        /// </summary>
        private decimal? conseptoNs;

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string DescripcionConcepto { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ConceptoS
        {
            get
            {
                return this.conceptoS.HasValue is false ? null : this.conceptoS.ToString();
            }
            set
            {
                // Invalid input does not raise an error: "abc" simply clears this amount to null.
                conceptoS = decimal.TryParse(value, NumberStyles.Currency, CultureInfo.InvariantCulture, out var result) ? result : null;
            }
        }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ConceptoNS
        {
            get
            {
                // Null yields a null string so XmlSerializer skips the attribute; a stored 0 is
                // still written as "0".
                return this.conseptoNs.HasValue is false ? null : this.conseptoNs.ToString();
            }
            set
            {
                conseptoNs = decimal.TryParse(value, NumberStyles.Currency, CultureInfo.InvariantCulture, out var result) ? result : null;
            }
        }
    }
}
