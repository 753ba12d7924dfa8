namespace AlbeNia.UBL2.common.nomina.NominasDeAjuste
{
    using System.Xml.Serialization;
    using AlbeNia.UBL2.common.nomina.NominasIndividual;

    /// <summary>
    /// Deletion note: the predecessor it deletes plus the header data; it carries no earnings,
    /// deductions or totals.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class NominaEliminar
    {
        public Predecesor EliminandoPredecesor { get; set; }
        public NumeroSecuenciaXML NumeroSecuenciaXML { get; set; }
        public LugarGeneracionXML LugarGeneracionXML { get; set; }
        public ProveedorXML ProveedorXML { get; set; }
        public string CodigoQR { get; set; }
        public InformacionGeneral InformacionGeneral { get; set; }

        [XmlElement("Notas")]
        public string[] Notas { get; set; }

        public Empleador Empleador { get; set; }
    }
}
