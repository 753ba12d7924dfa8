/*
 * Earnings line types for a payroll document, mapped by XmlSerializer to nested elements. Each
 * container class holds one array marked with XmlElement, so its entries are written as repeated
 * sibling elements directly inside the container, one per entry in array order, and a null array
 * writes nothing. Scalar values are strings written verbatim, as attributes on leaf elements or as
 * element text, so any number formatting must already be done by the caller.
 */
namespace AlbeNia.UBL2.common.nomina.NominasIndividual
{
    using System.Xml.Serialization;

    /// <summary>
    /// Days worked and the salary for them, both written verbatim.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DevengadosBasico
    {
        /// <summary>
        /// Both values are attributes on a single element; being strings, a days count such as 30
        /// and a salary such as 1300000.00 are written exactly as set.
        /// </summary>
        [XmlAttribute()]
        public string DiasTrabajados { get; set; }

        [XmlAttribute()]
        public string SueldoTrabajado { get; set; }
    }

    /// <summary>
    /// Overtime lines of one kind, each written as its own HED element.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DevengadosHEDs
    {
        /// <summary>
        /// The seven overtime containers below share the HorasExtra entry type and differ only in
        /// the element name each array's XmlElement gives its entries, HED here, then HEN, HRN and
        /// so on; that name alone tells the kinds apart in the output, so putting hours in the
        /// wrong container files them under the wrong kind.
        /// </summary>
        [XmlElement("HED")]
        public HorasExtra[] HED { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DevengadosHENs
    {
        [XmlElement("HEN")]
        public HorasExtra[] HEN { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DevengadosHRNs
    {
        [XmlElement("HRN")]
        public HorasExtra[] HRN { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DevengadosHEDDFs
    {
        [XmlElement("HEDDF")]
        public HorasExtra[] HEDDF { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DevengadosHRDDFs
    {
        [XmlElement("HRDDF")]
        public HorasExtra[] HRDDF { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DevengadosHENDFs
    {
        [XmlElement("HENDF")]
        public HorasExtra[] HENDF { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DevengadosHRNDFs
    {
        [XmlElement("HRNDF")]
        public HorasExtra[] HRNDF { get; set; }
    }

    /// <summary>
    /// Compensated holidays share the line type of common ones; their dates stay unset and are left out.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DevengadosVacaciones
    {
        /// <summary>
        /// With one entry type for both, XmlSerializer tells them apart only by element name:
        /// entries of VacacionesComunes are written as VacacionesComunes elements and those of
        /// VacacionesCompensadas as VacacionesCompensadas elements, the common ones first.
        /// </summary>
        [XmlElement("VacacionesComunes")]
        public DevengadosVacacionesVacacionesComunes[] VacacionesComunes { get; set; }

        [XmlElement("VacacionesCompensadas")]
        public DevengadosVacacionesVacacionesComunes[] VacacionesCompensadas { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DevengadosIncapacidades
    {
        /// <summary>
        /// One Incapacidad element per entry; when the container is set but its array is null or
        /// empty, the container is written as an empty element.
        /// </summary>
        [XmlElement("Incapacidad")]
        public DevengadosIncapacidad[] Incapacidad { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DevengadosBonificaciones
    {
        /// <summary>
        /// Bonuses, aids, legal strikes and other concepts follow the same pattern: one repeated
        /// child element per array entry, in array order.
        /// </summary>
        [XmlElement("Bonificacion")]
        public DevengadosBonificacion[] Bonificacion { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DevengadosAuxilios
    {
        [XmlElement("Auxilio")]
        public DevengadosAuxilio[] Auxilio { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DevengadosHuelgasLegales
    {
        [XmlElement("HuelgaLegal")]
        public DevengadosHuelgaLegal[] HuelgaLegal { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DevengadosOtrosConceptos
    {
        [XmlElement("OtroConcepto")]
        public DevengadosOtroConcepto[] OtroConcepto { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DevengadosCompensaciones
    {
        /// <summary>
        /// Each Compensacion element carries both its ordinary and extraordinary amounts as
        /// attributes, so each pair stays together per entry.
        /// </summary>
        [XmlElement("Compensacion")]
        public DevengadosCompensacionesCompensacion[] Compensacion { get; set; }
    }

    /// <summary>
    /// Ordinary and extraordinary compensation, written verbatim.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DevengadosCompensacionesCompensacion
    {
        [XmlAttribute()]
        public string CompensacionO { get; set; }

        [XmlAttribute()]
        public string CompensacionE { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DevengadosBonoEPCTVs
    {
        /// <summary>
        /// One BonoEPCTV element per entry, written in array order.
        /// </summary>
        [XmlElement("BonoEPCTV")]
        public DevengadosBonoEPCTV[] BonoEPCTV { get; set; }
    }

    /// <summary>
    /// Amounts written verbatim as repeated element text.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DevengadosComisiones
    {
        /// <summary>
        /// Commissions, third-party payments and advances are bare strings, each the text of its
        /// own repeated element; an empty string still writes an empty element, while a null array
        /// writes none.
        /// </summary>
        [XmlElement("Comision")]
        public string[] Comision { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DevengadosPagosTerceros
    {
        /// <summary>
        /// Same element name and shape as the PagoTercero list among the deductions; only the
        /// containing class tells an earning from a deduction.
        /// </summary>
        [XmlElement("PagoTercero")]
        public string[] PagoTercero { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DevengadosAnticipos
    {
        /// <summary>
        /// Mirrors DeduccionesAnticipos: advances paid as earnings are told apart from deducted
        /// ones only by the parent element.
        /// </summary>
        [XmlElement("Anticipo")]
        public string[] Anticipo { get; set; }
    }
}
