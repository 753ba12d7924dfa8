/*
 * Describes one leave entry with start and end dates, a quantity kept as raw text and a payment
 * amount. Dates pass through DateType and are formatted as yyyy-MM-dd.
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
    public class DevengadosLicenciasLicenciaMP
    {
        private DateType fechaInicio;
        private DateType fechaFin;

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string FechaInicio
        {
            get
            {
                // Formats with a fixed pattern, so any time of day carried in the stored DateTime
                // is dropped from the attribute.
                return this.fechaInicio is null ? null : this.fechaInicio.Value.ToString("yyyy-MM-dd");
            }
            set
            {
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
        /// Stored and written exactly as given, with no numeric check, so "3" and "three" are both
        /// accepted.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Cantidad { get; set; }

        /// <summary>
        /// Always emitted, as 0 if unset, because a plain decimal has no null state for
        /// XmlSerializer to skip.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute(DataType = "decimal")]
        public decimal Pago { get; set; }
    }
}
