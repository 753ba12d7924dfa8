#pragma warning disable 1591

namespace AlbeNia.WebServices.DMSRenroBexNominaNE {
    using System.Data;
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class DMSServiceNominaElectronicaVersion10SoapClient : System.ServiceModel.ClientBase<DMSServiceNominaElectronicaVersion10Soap>, DMSServiceNominaElectronicaVersion10Soap {
        public DMSServiceNominaElectronicaVersion10SoapClient() {
        }
        
        public DMSServiceNominaElectronicaVersion10SoapClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public DMSServiceNominaElectronicaVersion10SoapClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public DMSServiceNominaElectronicaVersion10SoapClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public DMSServiceNominaElectronicaVersion10SoapClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        public string Version() {
            return base.Channel.Version();
        }
        public System.Threading.Tasks.Task<string> VersionAsync() {
            return base.Channel.VersionAsync();
        }

        public System.Data.DataSet GetDocumentos(string Id_Nit, int ano, int mes) {
            return base.Channel.GetDocumentos(Id_Nit, ano, mes);
        }
        public System.Threading.Tasks.Task<System.Data.DataSet> GetDocumentosAsync(string Id_Nit, int ano, int mes) {
            return base.Channel.GetDocumentosAsync(Id_Nit, ano, mes);
        }

        public string SetDocumento(string Consecutivo, string nit, int IdEstado, System.DateTime Fecha, string Notas, string Cune) {
            return base.Channel.SetDocumento(Consecutivo, nit, IdEstado, Fecha, Notas, Cune);
        }
        public System.Threading.Tasks.Task<string> SetDocumentoAsync(string Consecutivo, string nit, int IdEstado, System.DateTime Fecha, string Notas, string Cune) {
            return base.Channel.SetDocumentoAsync(Consecutivo, nit, IdEstado, Fecha, Notas, Cune);
        }

        public object GetDocumentosXmlV8(string Id_Nit, int ano, int mes, int tipo) {
            return base.Channel.GetDocumentosXmlV8(Id_Nit, ano, mes, tipo);
        }
        public System.Threading.Tasks.Task<object> GetDocumentosXmlV8Async(string Id_Nit, int ano, int mes, int tipo) {
            return base.Channel.GetDocumentosXmlV8Async(Id_Nit, ano, mes, tipo);
        }
    }
}

#pragma warning restore 1591
