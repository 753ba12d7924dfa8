/*
 * Holds one leave entry with two dates, a quantity kept as text and a decimal payment. The dates
 * are parsed from strings into DateType and printed back as yyyy-MM-dd, so only calendar dates
 * survive a round trip.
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
    public class DevengadosLicenciasLicenciaR
    {
        /// <summary>
        /// Kept as DateType rather than string so that the stored value is a parsed date and is
        /// re-emitted in one fixed format.
        /// </summary>
        private DateType fechaInicio;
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
                // A string such as "2021-07-01" converts implicitly; whitespace-only text becomes
                // null instead of failing.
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

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Cantidad { get; set; }

        /// <summary>
        /// Written on every serialization, so an entry with no payment set shows 0 rather than
        /// leaving the attribute out.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute(DataType = "decimal")]
        public decimal Pago { get; set; }
    }
}
