/*
 * Holds four free-text location and language fields written as XML attributes exactly as set.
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
    public class LugarGeneracionXML
    {
        /// <summary>
        /// Not checked against any list; null leaves the attribute out, as for the other three.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Pais { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string DepartamentoEstado { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string MunicipioCiudad { get; set; }

        /// <summary>
        /// Independent of the location fields; setting one does not require the others.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Idioma { get; set; }
    }
}
