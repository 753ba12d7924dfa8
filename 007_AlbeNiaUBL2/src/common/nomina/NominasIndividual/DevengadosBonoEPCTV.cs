/*
 * Carries four independent optional amounts, two pairs of plain and food-related payments, each
 * kept as a nullable decimal and exposed to XmlSerializer as a string attribute. Setting text
 * parses it; getting formats the stored number. An attribute whose value is null is omitted, so
 * only the amounts actually supplied appear in the XML.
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
    public class DevengadosBonoEPCTV
    {
        /// <summary>
        /// Each field is set only through its matching string property; none depends on another, so
        /// they can be filled in any order or left out.
        /// </summary>
        private decimal? pagoS;
        private decimal? pagoNs;
        private decimal? pagoAlimentacionS;
        private decimal? pagoAlimentacionNs;

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string PagoS
        {
            get
            {
                return this.pagoS.HasValue is false ? null : this.pagoS.ToString();
            }
            set
            {
                // TryParse never throws here: text that is not a number, or that exceeds the
                // decimal range, leaves the field null, and that earlier value is lost.
                pagoS = decimal.TryParse(value, NumberStyles.Currency, CultureInfo.InvariantCulture, out var result) ? result : null;
            }
        }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string PagoNS
        {
            get
            {
                // Returns the decimal's own ToString, so separators and currency marks given on
                // input do not survive: "(2,500)" is read back as "-2500".
                return this.pagoNs.HasValue is false ? null : this.pagoNs.ToString();
            }
            set
            {
                pagoNs = decimal.TryParse(value, NumberStyles.Currency, CultureInfo.InvariantCulture, out var result) ? result : null;
            }
        }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string PagoAlimentacionS
        {
            get
            {
                return this.pagoAlimentacionS.HasValue is false ? null : this.pagoAlimentacionS.ToString();
            }
            set
            {
                // Currency style has no exponent support, so "1E3" is rejected and stored as null
                // rather than 1000.
                pagoAlimentacionS = decimal.TryParse(value, NumberStyles.Currency, CultureInfo.InvariantCulture, out var result) ? result : null;
            }
        }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string PagoAlimentacionNS
        {
            get
            {
                return this.pagoAlimentacionNs.HasValue is false ? null : this.pagoAlimentacionNs.ToString();
            }
            set
            {
                pagoAlimentacionNs = decimal.TryParse(value, NumberStyles.Currency, CultureInfo.InvariantCulture, out var result) ? result : null;
            }
        }
    }
}
