namespace AlbeNia.WebServices.DMSWeldetroFE {
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Name="DMS Service Facturacion Version 2.1Soap", Namespace="http://tempuri.org/", ConfigurationName="DMSWeldetroFE.DMSServiceFacturacionVersion21Soap")]
    public interface DMSServiceFacturacionVersion21Soap {
        
        // CODEGEN: Generating message contract since element name nit from namespace
        // http://tempuri.org/ is not marked nillable
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/GetDocumentos", ReplyAction="*")]
        GetDocumentosResponse GetDocumentos(GetDocumentosRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/GetDocumentos", ReplyAction="*")]
        System.Threading.Tasks.Task<GetDocumentosResponse> GetDocumentosAsync(GetDocumentosRequest request);
        
        // CODEGEN: Generating message contract since element name Id from namespace
        // http://tempuri.org/ is not marked nillable
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/SetDocumento", ReplyAction="*")]
        SetDocumentoResponse SetDocumento(SetDocumentoRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/SetDocumento", ReplyAction="*")]
        System.Threading.Tasks.Task<SetDocumentoResponse> SetDocumentoAsync(SetDocumentoRequest request);
        
        // CODEGEN: Generating message contract since element name Id from namespace
        // http://tempuri.org/ is not marked nillable
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/GetAdjuntos", ReplyAction="*")]
        GetAdjuntosResponse GetAdjuntos(GetAdjuntosRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/GetAdjuntos", ReplyAction="*")]
        System.Threading.Tasks.Task<GetAdjuntosResponse> GetAdjuntosAsync(GetAdjuntosRequest request);
    }
}
