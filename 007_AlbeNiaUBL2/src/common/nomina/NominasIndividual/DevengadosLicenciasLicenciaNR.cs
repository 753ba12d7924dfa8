/*
 * Describes a leave entry with start and end dates and a quantity, and has no payment amount. Each
 * date is held as a DateType and exposed as a yyyy-MM-dd attribute.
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
    public class DevengadosLicenciasLicenciaNR
    {
        private DateType fechaInicio;
        /// <summary>
        /// Set independently of the start date; nothing here checks that the end date falls after
        /// the start.
        /// </summary>
        private DateType fechaFin;

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string FechaInicio
        {
            get
            {
                return this.fechaInicio is null ? null : this.fechaInicio.Value.ToString("yyyy-MM-dd");
            }
            set
            {
                // Assigning blank text clears the stored date, which removes the attribute from
                // the next serialization.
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
        /// Raw text passed through untouched; null omits it and an empty string is still written as
        /// an empty attribute.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Cantidad { get; set; }
    }
}
