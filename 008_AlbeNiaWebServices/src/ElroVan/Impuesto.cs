// Tax line of a DMS invoice document, as the service's WSDL gives it.
namespace AlbeNia.WebServices.ElroVan {
    
    
    /// <summary>
    /// Contract name, namespace and each member's Order set the XML element names and their
    /// sequence, so renaming or reordering members stops the type matching the service's messages.
    /// </summary>
    [System.Runtime.Serialization.DataContractAttribute(Name="Impuesto", Namespace="http://tempuri.org/")]
    public class Impuesto {
        /// <summary>
        /// EmitDefaultValue=false leaves a null string out of the serialized XML, so the code and
        /// the description may both be absent.
        /// </summary>
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string ImpuestoCodigo { get; set; }
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string ImpuestoDescripcion { get; set; }
        /// <summary>
        /// Deserializing a tax line that lacks any of the three decimals fails, because they are
        /// required; a zero is still written out.
        /// </summary>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public decimal ImpuestoBase { get; set; }
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public decimal ImpuestoPorcentaje { get; set; }
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public decimal ImpuestoValor { get; set; }
    }
}
