/*
 * Carries identifying, naming and location details of one party as plain string attributes, all
 * written verbatim by XmlSerializer. A null property is left out of the element and an empty
 * string is written as an empty attribute. With AnonymousType set, the class supplies the content
 * of an element rather than a named schema type.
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
    public class Empleador
    {
        /// <summary>
        /// Both this and the individual name parts below are independent; nothing enforces that one
        /// set or the other is filled.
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
        /// Kept as text, so leading zeros and any formatting in the identifier are written exactly
        /// as supplied.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string NIT { get; set; }

        /// <summary>
        /// Separate from NIT and not computed or checked against it here.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string DV { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Pais { get; set; }

        /// <summary>
        /// Free text with no lookup; any code or name supplied is emitted unchanged.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string DepartamentoEstado { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string MunicipioCiudad { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Direccion { get; set; }
    }
}
