/*
 * Carries naming, identifier and software fields for one party as plain string attributes written
 * verbatim by XmlSerializer. Each null property is left out, and no property depends on another.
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
    public class ProveedorXML
    {
        /// <summary>
        /// Independent of the individual name parts that follow; either set, both or neither may be
        /// filled.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string RazonSocial { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string PrimerApellido { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string SegundoApellido { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string PrimerNombre { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string OtrosNombres { get; set; }

        /// <summary>
        /// Kept as text so leading zeros and punctuation are written exactly as given.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string NIT { get; set; }

        /// <summary>
        /// Not computed from NIT here; it holds whatever value is assigned.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string DV { get; set; }

        /// <summary>
        /// Written unchanged; nothing in this class validates or derives it.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string SoftwareID { get; set; }

        /// <summary>
        /// Held and emitted like the other strings, with null meaning the attribute is omitted.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string SoftwareSC { get; set; }
    }
}
