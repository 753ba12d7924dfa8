/*
 * Holds four optional amounts that XmlSerializer writes as attributes. Each amount is kept as a
 * nullable decimal and exposed as a string, so text that fails to parse is dropped instead of
 * raising an error. The four string properties share one pattern: the setter parses with
 * NumberStyles.Currency under InvariantCulture, and the getter returns null when nothing is
 * stored, which makes XmlSerializer leave that attribute out.
 */
namespace AlbeNia.UBL2.common.nomina.NominasIndividual
{
    using System.Xml.Serialization;
  
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DeduccionesFondoSP
    {
        /// <summary>
        /// Backing fields stay null until a setter receives text that parses; null means the
        /// matching attribute is omitted from the XML.
        /// </summary>
        private decimal? porcentaje;

        private decimal? deduccionSP;

        private decimal? porcentajeSub;

        private decimal? deduccionSub;

        [XmlAttribute()]
        public string Porcentaje
        {
            get
            {
                // A stored 0 is still a value and is written as "0"; only null suppresses the
                // attribute.
                return this.porcentaje?.ToString();
            }
            set
            {
                // Example: "1,234.50" parses to 1234.50 and reads back without the group
                // separator; "(5)" parses to -5; null, empty or "abc" fail and clear any earlier
                // value.
                if (!decimal.TryParse(value, System.Globalization.NumberStyles.Currency, System.Globalization.CultureInfo.InvariantCulture, out decimal porcentajeValue))
                    this.porcentaje = null;
                else
                    this.porcentaje = porcentajeValue;
            }
        }
        
        [XmlAttribute()]
        public string DeduccionSP
        {
            get
            {
                return this.deduccionSP?.ToString();
            }
            set
            {
                if (!decimal.TryParse(value, System.Globalization.NumberStyles.Currency, System.Globalization.CultureInfo.InvariantCulture, out decimal deduccionValue))
                    this.deduccionSP = null;
                else
                    this.deduccionSP = deduccionValue;
            }
        }
        
        [XmlAttribute()]
        public string PorcentajeSub
        {
            get
            {
                return this.porcentajeSub?.ToString();
            }
            set
            {
                if (!decimal.TryParse(value, System.Globalization.NumberStyles.Currency, System.Globalization.CultureInfo.InvariantCulture, out decimal porcentajeValue))
                    this.porcentajeSub = null;
                else
                    this.porcentajeSub = porcentajeValue;
            }
        }
        
        [XmlAttribute()]
        public string DeduccionSub
        {
            get
            {
                return this.deduccionSub?.ToString();
            }
            set
            {
                if (!decimal.TryParse(value, System.Globalization.NumberStyles.Currency, System.Globalization.CultureInfo.InvariantCulture, out decimal deduccionValue))
                    this.deduccionSub = null;
                else
                    this.deduccionSub = deduccionValue;
            }
        }
    }    
 }
