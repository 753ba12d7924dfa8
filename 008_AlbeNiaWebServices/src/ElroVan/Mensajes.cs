// Message contracts of the DMS invoice service (GetDocumentos, SetDocumento, GetAdjuntos) and the
// data types its documents carry, in the form the service's WSDL gives them.
namespace AlbeNia.WebServices.ElroVan {
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public class GetDocumentosRequest {
        [System.ServiceModel.MessageBodyMemberAttribute(Name="GetDocumentos", Namespace="http://tempuri.org/", Order=0)]
        public GetDocumentosRequestBody Body;
    }
    
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://tempuri.org/")]
    public class GetDocumentosRequestBody {
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string nit;
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public class GetDocumentosResponse {
        [System.ServiceModel.MessageBodyMemberAttribute(Name="GetDocumentosResponse", Namespace="http://tempuri.org/", Order=0)]
        public GetDocumentosResponseBody Body;
    }
    
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://tempuri.org/")]
    public class GetDocumentosResponseBody {
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public Documento[] GetDocumentosResult;
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public class SetDocumentoRequest {
        [System.ServiceModel.MessageBodyMemberAttribute(Name="SetDocumento", Namespace="http://tempuri.org/", Order=0)]
        public SetDocumentoRequestBody Body;
    }
    
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://tempuri.org/")]
    public class SetDocumentoRequestBody {
        [System.Runtime.Serialization.DataMemberAttribute(Order=0)]
        public int Id;
        [System.Runtime.Serialization.DataMemberAttribute(Order=1)]
        public int IdEstado;
        [System.Runtime.Serialization.DataMemberAttribute(Order=2)]
        public System.DateTime Fecha;
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
        public string Notas;
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public class SetDocumentoResponse {
        [System.ServiceModel.MessageBodyMemberAttribute(Name="SetDocumentoResponse", Namespace="http://tempuri.org/", Order=0)]
        public SetDocumentoResponseBody Body;
    }
    
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://tempuri.org/")]
    public class SetDocumentoResponseBody {
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string SetDocumentoResult;
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public class GetAdjuntosRequest {
        [System.ServiceModel.MessageBodyMemberAttribute(Name="GetAdjuntos", Namespace="http://tempuri.org/", Order=0)]
        public GetAdjuntosRequestBody Body;
    }
    
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://tempuri.org/")]
    public class GetAdjuntosRequestBody {
        [System.Runtime.Serialization.DataMemberAttribute(Order=0)]
        public int Id;
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public class GetAdjuntosResponse {
        [System.ServiceModel.MessageBodyMemberAttribute(Name="GetAdjuntosResponse", Namespace="http://tempuri.org/", Order=0)]
        public GetAdjuntosResponseBody Body;
    }
    
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://tempuri.org/")]
    public class GetAdjuntosResponseBody {
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public DocumentoAdjuntos GetAdjuntosResult;
    }
    
    [System.Runtime.Serialization.DataContractAttribute(Name="Cargo", Namespace="http://tempuri.org/")]
    public class Cargo {
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string CargoTipo { get; set; }
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string CargoCodigo { get; set; }
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public decimal CargoBase { get; set; }
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public decimal CargoPorcentaje { get; set; }
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public decimal CargoValor { get; set; }
    }
    
    [System.Runtime.Serialization.DataContractAttribute(Name="Adjunto", Namespace="http://tempuri.org/")]
    public class Adjunto {
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string IdDocumento { get; set; }
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string AdjuntoNombre { get; set; }
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
        public string AdjuntoExtension { get; set; }
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
        public byte[] AdjuntoContenido { get; set; }
    }
    
    [System.Runtime.Serialization.DataContractAttribute(Name="DocumentoAdjuntos", Namespace="http://tempuri.org/")]
    public class DocumentoAdjuntos {
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public Adjunto[] Adjuntos { get; set; }
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string Resultado { get; set; }
    }
    
    [System.Runtime.Serialization.DataContractAttribute(Name="CabeceraAdicional", Namespace="http://tempuri.org/")]
    public class CabeceraAdicional {
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string Valor { get; set; }
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string Campo { get; set; }
    }
    
    [System.Runtime.Serialization.DataContractAttribute(Name="DetalleAdicional", Namespace="http://tempuri.org/")]
    public class DetalleAdicional {
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string Valor { get; set; }
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string Campo { get; set; }
    }
    
    [System.Runtime.Serialization.DataContractAttribute(Name="DetalleImpuesto", Namespace="http://tempuri.org/")]
    public class DetalleImpuesto {
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string DetalleCodigoImpuesto { get; set; }
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string DetalleDescripcionImpuesto { get; set; }
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public decimal DetalleBaseImpuesto { get; set; }
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public decimal DetallePorcentajeImpuesto { get; set; }
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public decimal DetalleValorImpuesto { get; set; }
    }
}
