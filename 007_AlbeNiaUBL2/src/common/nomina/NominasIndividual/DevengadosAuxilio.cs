/*
 * Keeps two optional amounts as nullable decimals and shows each to XmlSerializer only as a string
 * attribute. The text is parsed on set and formatted on get, so an absent or unreadable amount
 * drops out of the XML.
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
    public class DevengadosAuxilio
    {
        /// <summary>
        /// Null here makes the getter return null, and XmlSerializer writes no attribute for a null
        /// string.
        /// </summary>
        private decimal? auxilioS;
        private decimal? auxilioNs;

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string AuxilioS
        {
            get
            {
                return this.auxilioS.HasValue is false ? null : this.auxilioS.ToString();
            }
            set
            {
                // Currency style with the invariant culture accepts "1,234.50" as 1234.50 and
                // "(5)" as -5. Null, empty or non-numeric text quietly stores null instead of
                // throwing.
                auxilioS = decimal.TryParse(value, NumberStyles.Currency, CultureInfo.InvariantCulture, out var result) ? result : null;
            }
        }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string AuxilioNS
        {
            get
            {
                return this.auxilioNs.HasValue is false ? null : this.auxilioNs.ToString();
            }
            set
            {
                auxilioNs = decimal.TryParse(value, NumberStyles.Currency, CultureInfo.InvariantCulture, out var result) ? result : null;
            }
        }
    }
}
