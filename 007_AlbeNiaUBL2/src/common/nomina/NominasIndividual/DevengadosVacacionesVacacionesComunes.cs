/*
 * Describes one span with start and end dates, a count and a payment as XML attributes, using the
 * same date handling as DevengadosIncapacidad.
 */
namespace AlbeNia.UBL2.common.nomina.NominasIndividual
{
    using System.Xml.Serialization;

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DevengadosVacacionesVacacionesComunes
    {
        private DateType fechaInicio;
        private DateType fechaFin;

        [XmlAttribute()]
        public string FechaInicio
        {
            get
            {
                // Null when no date is set, so the attribute is omitted; otherwise formatted as
                // yyyy-MM-dd.
                return this.fechaInicio?.Value.ToString("yyyy-MM-dd");
            }
            set
            {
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
        
        /// <summary>
        /// Value type, so it is always written, as 0 when unset.
        /// </summary>
        [XmlAttribute(DataType="decimal")]
        public decimal Pago { get; set; }
    }
}
