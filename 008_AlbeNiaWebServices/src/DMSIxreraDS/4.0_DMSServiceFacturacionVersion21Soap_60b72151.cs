namespace AlbeNia.WebServices.DMSIxreraDS {
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Name="DMS Service Facturacion Version 2.1Soap", Namespace="http://tempuri.org/", ConfigurationName="DMSIxreraDS.DMSServiceFacturacionVersion21Soap")]
    public interface DMSServiceFacturacionVersion21Soap {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/GetDocumentos", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormat(SupportFaults=true)]
        Documento[] GetDocumentos(string nit);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/GetDocumentos", ReplyAction="*")]
        System.Threading.Tasks.Task<Documento[]> GetDocumentosAsync(string nit);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/SetDocumento", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormat(SupportFaults=true)]
        string SetDocumento(int Id, int IdEstado, System.DateTime Fecha, string Notas);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/SetDocumento", ReplyAction="*")]
        System.Threading.Tasks.Task<string> SetDocumentoAsync(int Id, int IdEstado, System.DateTime Fecha, string Notas);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/GetAdjuntos", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormat(SupportFaults=true)]
        DocumentoAdjuntos GetAdjuntos(int Id);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/GetAdjuntos", ReplyAction="*")]
        System.Threading.Tasks.Task<DocumentoAdjuntos> GetAdjuntosAsync(int Id);
    }
}
