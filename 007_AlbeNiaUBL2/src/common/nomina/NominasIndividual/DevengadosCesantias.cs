/*
 * Groups three decimal amounts written as XML attributes; being non-nullable, each is always
 * written, as 0 when never set.
 */
namespace AlbeNia.UBL2.common.nomina.NominasIndividual
{
    using System.Xml.Serialization;

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DevengadosCesantias
    {
        
        [XmlAttribute()]
        public decimal Pago { get; set; }
        
        [XmlAttribute()]
        public decimal Porcentaje { get; set; }
        
        [XmlAttribute()]
        public decimal PagoIntereses { get; set; }
    }
}
