/*
 * Deduction line types for a payroll document, each mapped by XmlSerializer to one element.
 * Classes holding an array mark it with XmlElement, so the items appear as repeated sibling
 * elements directly inside the parent, one per entry, and a null array writes no children. Leaf
 * values are strings written as attributes or text exactly as given, with no parsing, rounding or
 * formatting.
 */
namespace AlbeNia.UBL2.common.nomina.NominasIndividual
{
    using System.Xml.Serialization;

    /// <summary>
    /// Percentage and amount, written verbatim.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DeduccionesSalud
    {
        [XmlAttribute()]
        public string Porcentaje { get; set; }

        [XmlAttribute()]
        public string Deduccion { get; set; }
    }

    /// <summary>
    /// Same two attributes as DeduccionesSalud; a null property leaves its attribute out rather
    /// than writing it empty.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DeduccionesFondoPension
    {
        [XmlAttribute()]
        public string Porcentaje { get; set; }

        [XmlAttribute()]
        public string Deduccion { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DeduccionesSindicatos
    {
        /// <summary>
        /// Each entry is written as a Sindicato element with its own Porcentaje and Deduccion
        /// attributes, so several unions in one payroll are separate elements.
        /// </summary>
        [XmlElement("Sindicato")]
        public DeduccionesSindicatosSindicato[] Sindicato { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DeduccionesSindicatosSindicato
    {
        /// <summary>
        /// Each union entry repeats the percentage and amount pair used for health and pension
        /// deductions.
        /// </summary>
        [XmlAttribute()]
        public string Porcentaje { get; set; }

        [XmlAttribute()]
        public string Deduccion { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DeduccionesSanciones
    {
        [XmlElement("Sancion")]
        public DeduccionesSancionesSancion[] Sancion { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DeduccionesSancionesSancion
    {
        /// <summary>
        /// Public and private sanction amounts sit as two attributes on one Sancion element; either
        /// may be null and is then left out.
        /// </summary>
        [XmlAttribute()]
        public string SancionPublic { get; set; }

        [XmlAttribute()]
        public string SancionPriv { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DeduccionesLibranzas
    {
        [XmlElement("Libranza")]
        public DeduccionesLibranzasLibranza[] Libranza { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DeduccionesLibranzasLibranza
    {
        /// <summary>
        /// The description stays with its amount on the same Libranza element, one element per loan
        /// entry.
        /// </summary>
        [XmlAttribute()]
        public string Descripcion { get; set; }

        [XmlAttribute()]
        public string Deduccion { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DeduccionesPagosTerceros
    {
        /// <summary>
        /// Third-party payments, advances and other deductions are plain strings, each written as
        /// the text of its own repeated element with no attributes.
        /// </summary>
        [XmlElement("PagoTercero")]
        public string[] PagoTercero { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DeduccionesAnticipos
    {
        [XmlElement("Anticipo")]
        public string[] Anticipo { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class DeduccionesOtrasDeducciones
    {
        [XmlElement("OtraDeduccion")]
        public string[] OtraDeduccion { get; set; }
    }
}
