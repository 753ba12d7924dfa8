namespace AlbeNia.UBL2.common.nomina.NominasIndividual
{
    using System.Xml.Serialization;

    /// <summary>
    /// Payment dates, each written verbatim as its own FechaPago element.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class FechasPagos
    {
        [XmlElement("FechaPago")]
        public string[] FechaPago { get; set; }
    }
}
