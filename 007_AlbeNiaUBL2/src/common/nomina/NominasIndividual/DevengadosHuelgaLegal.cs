/*
 * Records a start date, an end date and a numeric quantity. The dates are held as DateType objects
 * and shown as yyyy-MM-dd string attributes, while the quantity is a plain decimal attribute.
 */
namespace AlbeNia.UBL2.common.nomina.NominasIndividual
{
    using System;
    using System.Text.Json;
    using System.Text.Json.Serialization;
    using System.Xml;
    using System.Xml.Serialization;

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class DevengadosHuelgaLegal
    {
        /// <summary>
        /// Null until a non-blank date string is assigned; null makes the getter return null so the
        /// attribute is omitted.
        /// </summary>
        private DateType fechaInicio;
        private DateType fechaFin;

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string FechaInicio
        {
            get
            {
                // Only the date part is written: a value parsed from "2021-03-04T08:00:00" reads
                // back as "2021-03-04".
                return this.fechaInicio is null ? null : this.fechaInicio.Value.ToString("yyyy-MM-dd");
            }
            set
            {
                // Converts through DateType's implicit string operator, so blank text stores null
                // and badly formed text throws FormatException.
                this.fechaInicio = value;
            }
        }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string FechaFin
        {
            get
            {
                return this.fechaFin is null ? null : this.fechaFin.Value.ToString("yyyy-MM-dd");
            }
            set
            {
                this.fechaFin = value;
            }
        }

        /// <summary>
        /// Being non-nullable, this is written on every serialization and is 0 when never set.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute(DataType = "decimal")]
        public decimal Cantidad { get; set; }
    }
}
