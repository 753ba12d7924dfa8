/*
 * Holds three independent lists; XmlElement on each array writes every item as a sibling element
 * named LicenciaMP, LicenciaR or LicenciaNR with no wrapping element, and a null or empty array
 * writes nothing.
 */
namespace AlbeNia.UBL2.common.nomina.NominasIndividual
{
    using System.Xml.Serialization;

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DevengadosLicencias
    {

        [System.Xml.Serialization.XmlElementAttribute("LicenciaMP")]
        public DevengadosLicenciasLicenciaMP[] LicenciaMP { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("LicenciaR")]
        public DevengadosLicenciasLicenciaR[] LicenciaR { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("LicenciaNR")]
        public DevengadosLicenciasLicenciaNR[] LicenciaNR { get; set; }
    }    
}
