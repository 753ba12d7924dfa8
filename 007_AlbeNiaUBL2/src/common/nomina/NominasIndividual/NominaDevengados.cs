/*
 * Groups the child elements of one NominaDevengados element: a Basico object, a repeatable
 * Transporte list, many optional nested groups and several plain string values. Element names come
 * from the property names or the XmlElement names given, and no Order is set, so the output order
 * follows the order in which the serializer sees the properties, in practice declaration order;
 * moving a property can change the XML.
 */
namespace AlbeNia.UBL2.common.nomina.NominasIndividual
{
    using System.Xml.Serialization;
  
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class NominaDevengados
    {
        
        public DevengadosBasico Basico { get; set; }
        
        /// <summary>
        /// XmlElement on an array writes each DevengadosTransporte as its own Transporte element
        /// directly under this one, with no wrapper; a null or empty array writes none.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("Transporte")]
        public DevengadosTransporte[] Transporte { get; set; }

        /// <summary>
        /// IsNullable=false here and below means a null group is skipped instead of being written
        /// as an xsi:nil element.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("HEDs", IsNullable=false)]
        public DevengadosHEDs HEDs { get; set; }

        [System.Xml.Serialization.XmlElementAttribute("HENs", IsNullable=false)]
        public DevengadosHENs HENs { get; set; }

        [System.Xml.Serialization.XmlElementAttribute("HRNs", IsNullable=false)]
        public DevengadosHRNs HRNs { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("HEDDFs",IsNullable=false)]
        public DevengadosHEDDFs HEDDFs { get; set; }

        [System.Xml.Serialization.XmlElementAttribute("HRDDFs", IsNullable=false)]
        public DevengadosHRDDFs HRDDFs { get; set; }

        [System.Xml.Serialization.XmlElementAttribute("HENDFs",IsNullable=false)]
        public DevengadosHENDFs HENDFs { get; set; }

        [System.Xml.Serialization.XmlElementAttribute("HRNDFs",IsNullable=false)]
        public DevengadosHRNDFs HRNDFs { get; set; }
        
        /// <summary>
        /// Properties without an XmlElement attribute still serialize as elements named after the
        /// property and are left out when null.
        /// </summary>
        public DevengadosVacaciones Vacaciones { get; set; }
        
        public DevengadosPrimas Primas { get; set; }

        /// <summary>
        /// DevengadosCesantias writes its amounts even when 0, so setting this property emits all
        /// three attributes.
        /// </summary>
        public DevengadosCesantias Cesantias { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("Incapacidades", IsNullable=false)]
        public DevengadosIncapacidades Incapacidades { get; set; }

        public DevengadosLicencias Licencias { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("Bonificaciones",IsNullable=false)]
        public DevengadosBonificaciones Bonificaciones { get; set; }

        [System.Xml.Serialization.XmlElementAttribute("Auxilios", IsNullable=false)]
        public DevengadosAuxilios Auxilios { get; set; }

        [System.Xml.Serialization.XmlElementAttribute("HuelgasLegales", IsNullable=false)]
        public DevengadosHuelgasLegales HuelgasLegales { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("OtrosConceptos",IsNullable=false)]
        public DevengadosOtrosConceptos OtrosConceptos { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("Compensaciones",IsNullable=false)]
        public DevengadosCompensaciones Compensaciones { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("BonoEPCTVs", IsNullable=false)]
        public DevengadosBonoEPCTVs BonoEPCTVs { get; set; }

        [System.Xml.Serialization.XmlElementAttribute("Comisiones",IsNullable=false)]
        public DevengadosComisiones Comisiones { get; set; }

        [System.Xml.Serialization.XmlElementAttribute("PagosTerceros",IsNullable=false)]
        public DevengadosPagosTerceros PagosTerceros { get; set; }

        [System.Xml.Serialization.XmlElementAttribute("Anticipos",IsNullable=false)]
        public DevengadosAnticipos Anticipos { get; set; }

        /// <summary>
        /// These string values are written verbatim as element text; the caller must supply them
        /// already formatted.
        /// </summary>
        public string Dotacion { get; set; }

        public string ApoyoSost { get; set; }

        public string Teletrabajo { get; set; }

        public string BonifRetiro { get; set; }

        public string Indemnizacion { get; set; }

        public string Reintegro { get; set; }
    }
}
