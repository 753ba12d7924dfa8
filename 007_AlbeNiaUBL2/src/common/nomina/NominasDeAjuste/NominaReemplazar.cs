/*
 * Describes the XML of a payroll replacement note and of the predecessor reference it shares with
 * the deletion note. XmlSerializer writes the properties as child elements in declaration order
 * and names each after its property, so reordering or renaming a property changes the output.
 * Predecesor is the one type here whose values become attributes rather than child elements.
 */
namespace AlbeNia.UBL2.common.nomina.NominasDeAjuste
{
    using System.Xml.Serialization;
    using AlbeNia.UBL2.common.nomina.NominasIndividual;

    /// <summary>
    /// Replacement note: the predecessor it replaces, then the full payroll content again, in the
    /// same element order as NominaIndividual.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class NominaReemplazar
    {
        /// <summary>
        /// NominaEliminar uses the same type under the element name EliminandoPredecesor.
        /// </summary>
        public Predecesor ReemplazandoPredecesor { get; set; }
        public Periodo Periodo { get; set; }
        public NumeroSecuenciaXML NumeroSecuenciaXML { get; set; }
        public LugarGeneracionXML LugarGeneracionXML { get; set; }
        public ProveedorXML ProveedorXML { get; set; }
        public string CodigoQR { get; set; }
        public InformacionGeneral InformacionGeneral { get; set; }

        /// <summary>
        /// Each note becomes its own Notas element beside the others, with no wrapping element; a
        /// null array writes none.
        /// </summary>
        [XmlElement("Notas")]
        public string[] Notas { get; set; }

        public Empleador Empleador { get; set; }
        public Trabajador Trabajador { get; set; }
        public Pago Pago { get; set; }
        public FechasPagos FechasPagos { get; set; }
        public NominaDevengados Devengados { get; set; }
        public NominaDeducciones Deducciones { get; set; }
        public string Redondeo { get; set; }
        /// <summary>
        /// Unlike Redondeo, the totals are non-nullable decimals, so they are always written, 0
        /// included, and keep the scale they were set with: 1500.50m is written as 1500.50.
        /// </summary>
        public decimal DevengadosTotal { get; set; }
        public decimal DeduccionesTotal { get; set; }
        public decimal ComprobanteTotal { get; set; }
    }

    /// <summary>
    /// Number, CUNE and generation date of the document being replaced or deleted, written
    /// verbatim.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class Predecesor
    {
        [XmlAttribute()]
        public string NumeroPred { get; set; }

        [XmlAttribute()]
        public string CUNEPred { get; set; }

        [XmlAttribute()]
        public string FechaGenPred { get; set; }
    }
}
