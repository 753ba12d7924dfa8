namespace AlbeNia.WebServices.DMSWeldetroFE {
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class DMSServiceFacturacionVersion21SoapClient : System.ServiceModel.ClientBase<DMSServiceFacturacionVersion21Soap>, AlbeNia.WebServices.DMSWeldetroFE.DMSServiceFacturacionVersion21Soap {
        
        public DMSServiceFacturacionVersion21SoapClient() {
        }
        
        public DMSServiceFacturacionVersion21SoapClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public DMSServiceFacturacionVersion21SoapClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public DMSServiceFacturacionVersion21SoapClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public DMSServiceFacturacionVersion21SoapClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetDocumentosResponse AlbeNia.WebServices.DMSWeldetroFE.DMSServiceFacturacionVersion21Soap.GetDocumentos(GetDocumentosRequest request) {
            return base.Channel.GetDocumentos(request);
        }
        
        public Documento[] GetDocumentos(string nit) {
            GetDocumentosRequest inValue = new GetDocumentosRequest();
            inValue.Body = new GetDocumentosRequestBody();
            inValue.Body.nit = nit;
            GetDocumentosResponse retVal = ((AlbeNia.WebServices.DMSWeldetroFE.DMSServiceFacturacionVersion21Soap)(this)).GetDocumentos(inValue);
            return retVal.Body.GetDocumentosResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<GetDocumentosResponse> AlbeNia.WebServices.DMSWeldetroFE.DMSServiceFacturacionVersion21Soap.GetDocumentosAsync(GetDocumentosRequest request) {
            return base.Channel.GetDocumentosAsync(request);
        }
        
        public System.Threading.Tasks.Task<GetDocumentosResponse> GetDocumentosAsync(string nit) {
            GetDocumentosRequest inValue = new GetDocumentosRequest();
            inValue.Body = new GetDocumentosRequestBody();
            inValue.Body.nit = nit;
            return ((AlbeNia.WebServices.DMSWeldetroFE.DMSServiceFacturacionVersion21Soap)(this)).GetDocumentosAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        SetDocumentoResponse AlbeNia.WebServices.DMSWeldetroFE.DMSServiceFacturacionVersion21Soap.SetDocumento(SetDocumentoRequest request) {
            return base.Channel.SetDocumento(request);
        }
        
        public string SetDocumento(int Id, int IdEstado, System.DateTime Fecha, string Notas) {
            SetDocumentoRequest inValue = new SetDocumentoRequest();
            inValue.Body = new SetDocumentoRequestBody();
            inValue.Body.Id = Id;
            inValue.Body.IdEstado = IdEstado;
            inValue.Body.Fecha = Fecha;
            inValue.Body.Notas = Notas;
            SetDocumentoResponse retVal = ((AlbeNia.WebServices.DMSWeldetroFE.DMSServiceFacturacionVersion21Soap)(this)).SetDocumento(inValue);
            return retVal.Body.SetDocumentoResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<SetDocumentoResponse> AlbeNia.WebServices.DMSWeldetroFE.DMSServiceFacturacionVersion21Soap.SetDocumentoAsync(SetDocumentoRequest request) {
            return base.Channel.SetDocumentoAsync(request);
        }
        
        public System.Threading.Tasks.Task<SetDocumentoResponse> SetDocumentoAsync(int Id, int IdEstado, System.DateTime Fecha, string Notas) {
            SetDocumentoRequest inValue = new SetDocumentoRequest();
            inValue.Body = new SetDocumentoRequestBody();
            inValue.Body.Id = Id;
            inValue.Body.IdEstado = IdEstado;
            inValue.Body.Fecha = Fecha;
            inValue.Body.Notas = Notas;
            return ((AlbeNia.WebServices.DMSWeldetroFE.DMSServiceFacturacionVersion21Soap)(this)).SetDocumentoAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetAdjuntosResponse AlbeNia.WebServices.DMSWeldetroFE.DMSServiceFacturacionVersion21Soap.GetAdjuntos(GetAdjuntosRequest request) {
            return base.Channel.GetAdjuntos(request);
        }
        
        public DocumentoAdjuntos GetAdjuntos(int Id) {
            GetAdjuntosRequest inValue = new GetAdjuntosRequest();
            inValue.Body = new GetAdjuntosRequestBody();
            inValue.Body.Id = Id;
            GetAdjuntosResponse retVal = ((AlbeNia.WebServices.DMSWeldetroFE.DMSServiceFacturacionVersion21Soap)(this)).GetAdjuntos(inValue);
            return retVal.Body.GetAdjuntosResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<GetAdjuntosResponse> AlbeNia.WebServices.DMSWeldetroFE.DMSServiceFacturacionVersion21Soap.GetAdjuntosAsync(GetAdjuntosRequest request) {
            return base.Channel.GetAdjuntosAsync(request);
        }
        
        public System.Threading.Tasks.Task<GetAdjuntosResponse> GetAdjuntosAsync(int Id) {
            GetAdjuntosRequest inValue = new GetAdjuntosRequest();
            inValue.Body = new GetAdjuntosRequestBody();
            inValue.Body.Id = Id;
            return ((AlbeNia.WebServices.DMSWeldetroFE.DMSServiceFacturacionVersion21Soap)(this)).GetAdjuntosAsync(inValue);
        }
    }
}
