/*
 * Groups a worker code with prefix, running number and full number, all kept as unparsed strings.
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
    public class NumeroSecuenciaXML
    {
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string CodigoTrabajador { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Prefijo { get; set; }

        /// <summary>
        /// Kept as a string, so leading zeros survive, and nothing here keeps it in step with
        /// Prefijo or Numero.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Consecutivo { get; set; }

        /// <summary>
        /// Not derived from Prefijo and Consecutivo; each is set separately.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Numero { get; set; }
    }
}
