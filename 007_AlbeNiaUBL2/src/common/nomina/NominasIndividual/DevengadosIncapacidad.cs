/*
 * Describes one period with a start and end date, a count, a type and a payment, all serialized as
 * XML attributes.
 */
namespace AlbeNia.UBL2.common.nomina.NominasIndividual
{
    using System.Xml.Serialization;

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DevengadosIncapacidad
    {
        private DateType fechaInicio;
        private DateType fechaFin;

        [XmlAttribute()]
        public string FechaInicio
        {
            get
            {
                // Returns null when no date was set, so the attribute is omitted; otherwise the
                // date is written as yyyy-MM-dd.
                return this.fechaInicio?.Value.ToString("yyyy-MM-dd");
            }
            set
            {
                // Assigning a string to a DateType field relies on a conversion from string that
                // DateType must provide.
                this.fechaInicio = value;
            }
        }
        
        [XmlAttribute()]
        public string FechaFin
        {
            get
            {
                return this.fechaFin?.Value.ToString("yyyy-MM-dd");
            }
            set
            {
                this.fechaFin = value;
            }
        }
        
        [XmlAttribute()]
        public string Cantidad { get; set; }
        
        [XmlAttribute()]
        public string Tipo { get; set; }
        
        [XmlAttribute(DataType="decimal")]
        public decimal Pago { get; set; }
    }    
}
