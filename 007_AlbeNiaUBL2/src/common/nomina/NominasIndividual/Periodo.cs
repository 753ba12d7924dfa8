/*
 * Holds the dates of an employment and settlement period, plus a generation date and a worked
 * time. Each date is parsed from text into a DateType on set and printed as yyyy-MM-dd on get, so
 * blank input makes the attribute disappear and unreadable input throws FormatException. The
 * worked time is stored as text and written unchanged. Nothing here checks how the dates relate to
 * one another.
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
    public class Periodo
    {
        /// <summary>
        /// Null until a non-blank date is assigned; null makes FechaIngreso return null so the
        /// attribute is omitted.
        /// </summary>
        private DateType fechaIngreso;
        /// <summary>
        /// Optional on its own; the getter below treats null as absent rather than as a default
        /// date.
        /// </summary>
        private DateType fechaRetiro;
        /// <summary>
        /// Paired with fechaLiquidacionFin, but each is set and checked separately.
        /// </summary>
        private DateType fechaLiquidacionInicio;
        private DateType fechaLiquidacionFin;
        private DateType fechaGen;

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string FechaIngreso
        {
            get
            {
                // A value parsed from "2020-01-15T09:30:00Z" reads back as "2020-01-15", since
                // only year, month and day are formatted.
                return this.fechaIngreso is null ? null : this.fechaIngreso.Value.ToString("yyyy-MM-dd");
            }
            set
            {
                this.fechaIngreso = value;
            }
        }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string FechaRetiro
        {
            get
            {
                return this.fechaRetiro is null ? null : this.fechaRetiro.Value.ToString("yyyy-MM-dd");
            }
            set
            {
                // Blank text clears any earlier date, which removes the attribute from later
                // serializations.
                this.fechaRetiro = value;
            }
        }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string FechaLiquidacionInicio
        {
            get
            {
                return this.fechaLiquidacionInicio is null ? null : this.fechaLiquidacionInicio.Value.ToString("yyyy-MM-dd");
            }
            set
            {
                this.fechaLiquidacionInicio = value;
            }
        }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string FechaLiquidacionFin
        {
            get
            {
                return this.fechaLiquidacionFin is null ? null : this.fechaLiquidacionFin.Value.ToString("yyyy-MM-dd");
            }
            set
            {
                // The stored date may come out one day different from the input when that input
                // carried an offset, because round-trip parsing can shift it to local time.
                this.fechaLiquidacionFin = value;
            }
        }

        /// <summary>
        /// Not derived from the dates above; whatever text is set is written out as is.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string TiempoLaborado { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string FechaGen
        {
            get
            {
                return this.fechaGen is null ? null : this.fechaGen.Value.ToString("yyyy-MM-dd");
            }
            set
            {
                // Uses the same DateType conversion, so "2021-08-31" is accepted and "31/08/2021"
                // throws FormatException.
                this.fechaGen = value;
            }
        }
    }
}
