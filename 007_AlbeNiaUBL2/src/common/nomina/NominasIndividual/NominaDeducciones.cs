/*
 * Groups the child elements of one NominaDeducciones element: nested objects for structured
 * entries and plain strings for single values. Any member left null produces no element, so
 * callers fill only what applies.
 */
namespace AlbeNia.UBL2.common.nomina.NominasIndividual
{
    using System.Xml.Serialization;
  
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class NominaDeducciones
    {
        
        public DeduccionesSalud Salud { get; set; }
        
        public DeduccionesFondoPension FondoPension { get; set; }

        public DeduccionesFondoSP FondoSP { get; set; }


        [System.Xml.Serialization.XmlElementAttribute("Sindicatos")]
        public DeduccionesSindicatos Sindicatos { get; set; }

        /// <summary>
        /// IsNullable=false makes the serializer skip a null member instead of writing an empty
        /// element with xsi:nil; the members without this attribute are likewise skipped when null
        /// by default.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("Sanciones", IsNullable=false)]
        public DeduccionesSanciones Sanciones { get; set; }

        [System.Xml.Serialization.XmlElementAttribute("Libranzas",IsNullable=false)]
        public DeduccionesLibranzas Libranzas { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("PagosTerceros",IsNullable=false)]
        public DeduccionesPagosTerceros PagosTerceros { get; set; }

        [System.Xml.Serialization.XmlElementAttribute("Anticipos",IsNullable=false)]
        public DeduccionesAnticipos Anticipos { get; set; }

        [System.Xml.Serialization.XmlElementAttribute("OtrasDeducciones", IsNullable=false)]
        public DeduccionesOtrasDeducciones OtrasDeducciones { get; set; }

        /// <summary>
        /// These strings are written as element text exactly as given, with no parsing or
        /// formatting, unlike the decimal-backed attributes in the nested classes.
        /// </summary>
        public string PensionVoluntaria { get; set; }

        public string RetencionFuente { get; set; }
        
        public string AFC { get; set; }
        
        public string Cooperativa { get; set; }
        
        public string EmbargoFiscal { get; set; }
        
        public string PlanComplementarios { get; set; }
        
        public string Educacion { get; set; }
        
        public string Reintegro { get; set; }
        
        public string Deuda { get; set; }
    }    
 }
