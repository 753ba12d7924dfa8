/*
 * Holds up to three optional amounts, AuxilioTransporte, ViaticoManuAlojS and ViaticoManuAlojNS,
 * each stored as a nullable decimal and surfaced as a string XML attribute. Setters parse text
 * leniently and getters return null for an absent amount, so the serializer writes only the
 * amounts that were set to parseable values.
 */
namespace AlbeNia.UBL2.common.nomina.NominasIndividual
{
    using System.Xml.Serialization;

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DevengadosTransporte
    {
        /// <summary>
        /// Null in any of these fields means the attribute is left out of the XML; 0 is a real
        /// value and is written.
        /// </summary>
        private decimal? auxilioTransporte;

        private decimal? viaticoManuAlojS;

        private decimal? viaticoManuAlojNS;

        [XmlAttribute()]
        public string AuxilioTransporte
        {
            get
            {
                return this.auxilioTransporte?.ToString();
            }
            set
            {
                // Example: "250,000" parses to 250000; "" or null fails to parse and clears an
                // earlier amount instead of keeping it.
                if (!decimal.TryParse(value, System.Globalization.NumberStyles.Currency, System.Globalization.CultureInfo.InvariantCulture, out decimal auxilioValue))
                    this.auxilioTransporte = null;
                else
                    this.auxilioTransporte = auxilioValue;
            }
        }
        
        [XmlAttribute()]
        public string ViaticoManuAlojS
        {
            get
            {
                return this.viaticoManuAlojS?.ToString();
            }
            set
            {
                if (!decimal.TryParse(value, System.Globalization.NumberStyles.Currency, System.Globalization.CultureInfo.InvariantCulture, out decimal viaticoValue))
                    this.viaticoManuAlojS = null;
                else
                    this.viaticoManuAlojS = viaticoValue;
            }
        }
        
        [XmlAttribute()]
        public string ViaticoManuAlojNS
        {
            get
            {
                return this.viaticoManuAlojNS?.ToString();
            }
            set
            {
                if (!decimal.TryParse(value, System.Globalization.NumberStyles.Currency, System.Globalization.CultureInfo.InvariantCulture, out decimal viaticoValue))
                    this.viaticoManuAlojNS = null;
                else
                    this.viaticoManuAlojNS = viaticoValue;
            }
        }
    }    
 }
