/*
 * Holds two optional amounts behind string attributes, parsing each on set into a nullable decimal
 * and formatting it back on get. An amount that is missing or fails to parse stays null and is
 * left out of the serialized element.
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
    public class DevengadosBonificacion
    {
        /// <summary>
        /// Stays null until a parsable value is assigned; only the string property below reads or
        /// writes it.
        /// </summary>
        private decimal? bonificacionS;
        private decimal? bonificacionNS;

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string BonificacionS
        {
            get
            {
                return this.bonificacionS.HasValue is false ? null : this.bonificacionS.ToString();

            }
            set
            {
                // "$100" fails here because the invariant currency symbol is "¤", not "$", so the
                // field becomes null.
                bonificacionS = decimal.TryParse(value, NumberStyles.Currency, CultureInfo.InvariantCulture, out var result) ? result : null;
            }
        }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string BonificacionNS
        {
            get
            {
                // The getter reads the stored decimal rather than the text that was set, so
                // "1,000.00" comes back as "1000.00", with the scale kept.
                return bonificacionNS.HasValue is false ? null : bonificacionNS.ToString();
            }
            set
            {
                bonificacionNS = decimal.TryParse(value, NumberStyles.Currency, CultureInfo.InvariantCulture, out var result) ? result : null;
            }
        }
    }
}
