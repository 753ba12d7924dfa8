/*
 * Holds a count, a required payment and an optional PagoNS amount, all as XML attributes; Pago is
 * always written, while PagoNS is omitted unless it was set to parseable text.
 */
namespace AlbeNia.UBL2.common.nomina.NominasIndividual
{
    using System.Xml.Serialization;
    
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DevengadosPrimas
    {
        private decimal? pagoNs;

        [XmlAttribute()]
        public string Cantidad { get; set; }
        
        [XmlAttribute()]
        public decimal Pago { get; set; }

        [XmlAttribute()]
        public string PagoNS 
        {
            get
            {
                return this.pagoNs?.ToString();
            }
            set
            {
                // Parses with NumberStyles.Currency under InvariantCulture, so "1,500" becomes
                // 1500, while unparseable or null text resets the value to null.
                if (!decimal.TryParse(value, System.Globalization.NumberStyles.Currency, System.Globalization.CultureInfo.InvariantCulture, out decimal pagoNsValue))
                    this.pagoNs = null;
                else
                    this.pagoNs = pagoNsValue;
            }
        }
    }
}
