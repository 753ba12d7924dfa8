namespace AlbeNia.WebServices.DMSIxreraNominaNE {
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Name="DMS Service Nomina Electronica Version 1.0Soap", Namespace="http://tempuri.org/", ConfigurationName="DMSIxreraNominaNE.DMSServiceNominaElectronicaVersion10Soap")]
    public interface DMSServiceNominaElectronicaVersion10Soap {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/Version", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormat(SupportFaults=true)]
        string Version();
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/Version", ReplyAction="*")]
        System.Threading.Tasks.Task<string> VersionAsync();
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/GetDocumentos", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormat(SupportFaults=true)]
        System.Data.DataSet GetDocumentos(string Id_Nit, int ano, int mes);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/GetDocumentos", ReplyAction="*")]
        System.Threading.Tasks.Task<System.Data.DataSet> GetDocumentosAsync(string Id_Nit, int ano, int mes);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/SetDocumento", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormat(SupportFaults=true)]
        string SetDocumento(int Id, int IdEstado, System.DateTime Fecha, string Notas);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/SetDocumento", ReplyAction="*")]
        System.Threading.Tasks.Task<string> SetDocumentoAsync(int Id, int IdEstado, System.DateTime Fecha, string Notas);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/GetDocumentosXmlV8", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormat(SupportFaults=true)]
        object GetDocumentosXmlV8(string Id_Nit, int ano, int mes, int tipo);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/GetDocumentosXmlV8", ReplyAction="*")]
        System.Threading.Tasks.Task<object> GetDocumentosXmlV8Async(string Id_Nit, int ano, int mes, int tipo);
    }
}
