/*
 * Describes one block of hours with start and end stamps, a count, a percentage and a payment as
 * XML attributes; unlike the sibling classes it carries no Serializable or XmlType attributes.
 */
namespace AlbeNia.UBL2.common.nomina.NominasIndividual
{
    using System.Xml.Serialization;

    public class HorasExtra
    {
        private TimeType horaInicio;
        private TimeType horaFin;

        [XmlAttribute()]
        public string HoraInicio
        {
            get
            {
                // Null when unset, so the attribute is omitted; otherwise written with date and
                // time as yyyy-MM-ddTHH:mm:ss.
                return this.horaInicio?.Value.ToString("yyyy-MM-ddTHH:mm:ss");
            }
            set
            {
                this.horaInicio = value;
            }
        }
        
        [XmlAttribute()]
        public string HoraFin
        {
            get
            {
                return this.horaFin?.Value.ToString("yyyy-MM-ddTHH:mm:ss");
            }
            set
            {
                this.horaFin = value;
            }
        }
        
        [XmlAttribute()]
        public string Cantidad { get; set; }
        
        [XmlAttribute(DataType="decimal")]
        public decimal Porcentaje { get; set; }
        
        [XmlAttribute(DataType="decimal")]
        public decimal Pago { get; set; }
    }
}
