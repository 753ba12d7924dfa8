/*
 * Describes one worker with type codes, identity, names, workplace location, contract flags and
 * salary as XML attributes. Strings are written verbatim and omitted when null. The bool, short
 * and decimal members are value types, so they are always emitted, as false or 0 when never set.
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
    public class Trabajador
    {
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string TipoTrabajador { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string SubTipoTrabajador { get; set; }

        /// <summary>
        /// XmlSerializer writes this as "true" or "false", and reads "1" and "0" as well.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool AltoRiesgoPension { get; set; }

        /// <summary>
        /// A short, so the attribute always appears and holds 0 when unset.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public short TipoDocumento { get; set; }

        /// <summary>
        /// Kept as text so leading zeros in the document number are not lost.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string NumeroDocumento { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string PrimerApellido { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string SegundoApellido { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string PrimerNombre { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string OtrosNombres { get; set; }


        /// <summary>
        /// The four workplace fields are separate free-text attributes, each omitted on its own
        /// when null.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string LugarTrabajoPais { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string LugarTrabajoDepartamentoEstado { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string LugarTrabajoMunicipioCiudad { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string LugarTrabajoDireccion { get; set; }

        /// <summary>
        /// Defaults to false, which is written out explicitly rather than omitted.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool SalarioIntegral { get; set; }

        /// <summary>
        /// Always present in the output; 0 when no contract type was assigned.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public short TipoContrato { get; set; }

        /// <summary>
        /// XmlSerializer formats the decimal with invariant rules, so 1500000.50 is written as
        /// "1500000.50" on any machine culture. With no nullable wrapper, an unset salary appears
        /// as "0".
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public decimal Sueldo { get; set; }

        /// <summary>
        /// Not linked to NumeroSecuenciaXML.CodigoTrabajador; the two are set and written
        /// independently.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string CodigoTrabajador { get; set; }
    }
}
