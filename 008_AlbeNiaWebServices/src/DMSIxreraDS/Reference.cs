#pragma warning disable 1591

namespace AlbeNia.WebServices.DMSIxreraDS {
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public class ContactoCliente : object, System.ComponentModel.INotifyPropertyChanged {
        
        private string contClienteNombresField;
        
        private string contClienteApellido1Field;

        private string contClienteApellido2Field;

        private string contClienteAreaField;

        private string contClienteCargoField;

        private string contClienteTelefonoField;

        private string contClienteEmailField;

        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string ContClienteNombres {
            get {
                return this.contClienteNombresField;
            }
            set {
                this.contClienteNombresField = value;
                this.RaisePropertyChanged("ContClienteNombres");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string ContClienteApellido1 {
            get {
                return this.contClienteApellido1Field;
            }
            set {
                this.contClienteApellido1Field = value;
                this.RaisePropertyChanged("ContClienteApellido1");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public string ContClienteApellido2 {
            get {
                return this.contClienteApellido2Field;
            }
            set {
                this.contClienteApellido2Field = value;
                this.RaisePropertyChanged("ContClienteApellido2");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public string ContClienteArea {
            get {
                return this.contClienteAreaField;
            }
            set {
                this.contClienteAreaField = value;
                this.RaisePropertyChanged("ContClienteArea");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public string ContClienteCargo {
            get {
                return this.contClienteCargoField;
            }
            set {
                this.contClienteCargoField = value;
                this.RaisePropertyChanged("ContClienteCargo");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public string ContClienteTelefono {
            get {
                return this.contClienteTelefonoField;
            }
            set {
                this.contClienteTelefonoField = value;
                this.RaisePropertyChanged("ContClienteTelefono");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=6)]
        public string ContClienteEmail {
            get {
                return this.contClienteEmailField;
            }
            set {
                this.contClienteEmailField = value;
                this.RaisePropertyChanged("ContClienteEmail");
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public class InformacionCliente : object, System.ComponentModel.INotifyPropertyChanged {
        
        private int clienteTipoDocumentoField;
        
        private string clienteNombresNaturalField;

        private string clienteApellido1NaturalField;

        private string clienteApellido2NaturalField;

        private string clienteNumeroDocumentoField;

        private string clienteDigitoVerificacionField;

        private string clienteRazonSocialField;

        private string clienteRazonComercialField;

        private string clienteDireccionField;

        private string clienteDepartamentoField;

        private string clienteCiudadField;

        private string clientePaisField;

        private string cienteTipoPersoneriaField;

        private string clienteTipoRegimenField;

        private string clienteResponsabilidadFiscalField;

        private string clienteRegimenFiscalField;

        private string clienteCodigoPostalField;

        private string clienteIdiomaField;

        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public int ClienteTipoDocumento {
            get {
                return this.clienteTipoDocumentoField;
            }
            set {
                this.clienteTipoDocumentoField = value;
                this.RaisePropertyChanged("ClienteTipoDocumento");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string ClienteNombresNatural {
            get {
                return this.clienteNombresNaturalField;
            }
            set {
                this.clienteNombresNaturalField = value;
                this.RaisePropertyChanged("ClienteNombresNatural");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public string ClienteApellido1Natural {
            get {
                return this.clienteApellido1NaturalField;
            }
            set {
                this.clienteApellido1NaturalField = value;
                this.RaisePropertyChanged("ClienteApellido1Natural");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public string ClienteApellido2Natural {
            get {
                return this.clienteApellido2NaturalField;
            }
            set {
                this.clienteApellido2NaturalField = value;
                this.RaisePropertyChanged("ClienteApellido2Natural");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public string ClienteNumeroDocumento {
            get {
                return this.clienteNumeroDocumentoField;
            }
            set {
                this.clienteNumeroDocumentoField = value;
                this.RaisePropertyChanged("ClienteNumeroDocumento");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public string ClienteDigitoVerificacion {
            get {
                return this.clienteDigitoVerificacionField;
            }
            set {
                this.clienteDigitoVerificacionField = value;
                this.RaisePropertyChanged("ClienteDigitoVerificacion");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=6)]
        public string ClienteRazonSocial {
            get {
                return this.clienteRazonSocialField;
            }
            set {
                this.clienteRazonSocialField = value;
                this.RaisePropertyChanged("ClienteRazonSocial");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=7)]
        public string ClienteRazonComercial {
            get {
                return this.clienteRazonComercialField;
            }
            set {
                this.clienteRazonComercialField = value;
                this.RaisePropertyChanged("ClienteRazonComercial");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=8)]
        public string ClienteDireccion {
            get {
                return this.clienteDireccionField;
            }
            set {
                this.clienteDireccionField = value;
                this.RaisePropertyChanged("ClienteDireccion");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=9)]
        public string ClienteDepartamento {
            get {
                return this.clienteDepartamentoField;
            }
            set {
                this.clienteDepartamentoField = value;
                this.RaisePropertyChanged("ClienteDepartamento");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=10)]
        public string ClienteCiudad {
            get {
                return this.clienteCiudadField;
            }
            set {
                this.clienteCiudadField = value;
                this.RaisePropertyChanged("ClienteCiudad");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=11)]
        public string ClientePais {
            get {
                return this.clientePaisField;
            }
            set {
                this.clientePaisField = value;
                this.RaisePropertyChanged("ClientePais");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=12)]
        public string CienteTipoPersoneria {
            get {
                return this.cienteTipoPersoneriaField;
            }
            set {
                this.cienteTipoPersoneriaField = value;
                this.RaisePropertyChanged("CienteTipoPersoneria");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=13)]
        public string ClienteTipoRegimen {
            get {
                return this.clienteTipoRegimenField;
            }
            set {
                this.clienteTipoRegimenField = value;
                this.RaisePropertyChanged("ClienteTipoRegimen");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=14)]
        public string ClienteResponsabilidadFiscal {
            get {
                return this.clienteResponsabilidadFiscalField;
            }
            set {
                this.clienteResponsabilidadFiscalField = value;
                this.RaisePropertyChanged("ClienteResponsabilidadFiscal");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=15)]
        public string ClienteRegimenFiscal {
            get {
                return this.clienteRegimenFiscalField;
            }
            set {
                this.clienteRegimenFiscalField = value;
                this.RaisePropertyChanged("ClienteRegimenFiscal");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=16)]
        public string ClienteCodigoPostal {
            get {
                return this.clienteCodigoPostalField;
            }
            set {
                this.clienteCodigoPostalField = value;
                this.RaisePropertyChanged("ClienteCodigoPostal");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=17)]
        public string ClienteIdioma {
            get {
                return this.clienteIdiomaField;
            }
            set {
                this.clienteIdiomaField = value;
                this.RaisePropertyChanged("ClienteIdioma");
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public class ContactoEmisor : object, System.ComponentModel.INotifyPropertyChanged {
        
        private string contEmisorNombresField;
        
        private string contEmisorApellido1Field;

        private string contEmisorApellido2Field;

        private string contEmisorAreaField;

        private string contEmisorCargoField;

        private string contEmisorTelefonoField;

        private string contEmisorEmailField;

        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string ContEmisorNombres {
            get {
                return this.contEmisorNombresField;
            }
            set {
                this.contEmisorNombresField = value;
                this.RaisePropertyChanged("ContEmisorNombres");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string ContEmisorApellido1 {
            get {
                return this.contEmisorApellido1Field;
            }
            set {
                this.contEmisorApellido1Field = value;
                this.RaisePropertyChanged("ContEmisorApellido1");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public string ContEmisorApellido2 {
            get {
                return this.contEmisorApellido2Field;
            }
            set {
                this.contEmisorApellido2Field = value;
                this.RaisePropertyChanged("ContEmisorApellido2");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public string ContEmisorArea {
            get {
                return this.contEmisorAreaField;
            }
            set {
                this.contEmisorAreaField = value;
                this.RaisePropertyChanged("ContEmisorArea");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public string ContEmisorCargo {
            get {
                return this.contEmisorCargoField;
            }
            set {
                this.contEmisorCargoField = value;
                this.RaisePropertyChanged("ContEmisorCargo");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public string ContEmisorTelefono {
            get {
                return this.contEmisorTelefonoField;
            }
            set {
                this.contEmisorTelefonoField = value;
                this.RaisePropertyChanged("ContEmisorTelefono");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=6)]
        public string ContEmisorEmail {
            get {
                return this.contEmisorEmailField;
            }
            set {
                this.contEmisorEmailField = value;
                this.RaisePropertyChanged("ContEmisorEmail");
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public class InformacionEmisor : object, System.ComponentModel.INotifyPropertyChanged {
        
        private int emisorTipoDocumentoField;
        
        private string emisorNumeroDocumentoField;

        private string emisorDigitoVerificacionField;

        private string emisorRazonSocialField;

        private string emisorRazonComercialField;

        private string emisorDireccionField;

        private string emisorDepartamentoField;

        private string emisorCiudadField;

        private string emisorPaisField;

        private string emisorTipoRegimenField;

        private string emisorCodigoPostalField;

        private string emisorResponsabilidadFiscalField;

        private string emisorRegimenFiscalField;

        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public int EmisorTipoDocumento {
            get {
                return this.emisorTipoDocumentoField;
            }
            set {
                this.emisorTipoDocumentoField = value;
                this.RaisePropertyChanged("EmisorTipoDocumento");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string EmisorNumeroDocumento {
            get {
                return this.emisorNumeroDocumentoField;
            }
            set {
                this.emisorNumeroDocumentoField = value;
                this.RaisePropertyChanged("EmisorNumeroDocumento");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public string EmisorDigitoVerificacion {
            get {
                return this.emisorDigitoVerificacionField;
            }
            set {
                this.emisorDigitoVerificacionField = value;
                this.RaisePropertyChanged("EmisorDigitoVerificacion");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public string EmisorRazonSocial {
            get {
                return this.emisorRazonSocialField;
            }
            set {
                this.emisorRazonSocialField = value;
                this.RaisePropertyChanged("EmisorRazonSocial");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public string EmisorRazonComercial {
            get {
                return this.emisorRazonComercialField;
            }
            set {
                this.emisorRazonComercialField = value;
                this.RaisePropertyChanged("EmisorRazonComercial");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public string EmisorDireccion {
            get {
                return this.emisorDireccionField;
            }
            set {
                this.emisorDireccionField = value;
                this.RaisePropertyChanged("EmisorDireccion");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=6)]
        public string EmisorDepartamento {
            get {
                return this.emisorDepartamentoField;
            }
            set {
                this.emisorDepartamentoField = value;
                this.RaisePropertyChanged("EmisorDepartamento");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=7)]
        public string EmisorCiudad {
            get {
                return this.emisorCiudadField;
            }
            set {
                this.emisorCiudadField = value;
                this.RaisePropertyChanged("EmisorCiudad");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=8)]
        public string EmisorPais {
            get {
                return this.emisorPaisField;
            }
            set {
                this.emisorPaisField = value;
                this.RaisePropertyChanged("EmisorPais");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=9)]
        public string EmisorTipoRegimen {
            get {
                return this.emisorTipoRegimenField;
            }
            set {
                this.emisorTipoRegimenField = value;
                this.RaisePropertyChanged("EmisorTipoRegimen");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=10)]
        public string EmisorCodigoPostal {
            get {
                return this.emisorCodigoPostalField;
            }
            set {
                this.emisorCodigoPostalField = value;
                this.RaisePropertyChanged("EmisorCodigoPostal");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=11)]
        public string EmisorResponsabilidadFiscal {
            get {
                return this.emisorResponsabilidadFiscalField;
            }
            set {
                this.emisorResponsabilidadFiscalField = value;
                this.RaisePropertyChanged("EmisorResponsabilidadFiscal");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=12)]
        public string EmisorRegimenFiscal {
            get {
                return this.emisorRegimenFiscalField;
            }
            set {
                this.emisorRegimenFiscalField = value;
                this.RaisePropertyChanged("EmisorRegimenFiscal");
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}

namespace AlbeNia.WebServices.DMSIxreraDS {
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class DMSServiceFacturacionVersion21SoapClient : System.ServiceModel.ClientBase<DMSServiceFacturacionVersion21Soap>, DMSServiceFacturacionVersion21Soap {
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
        
        public Documento[] GetDocumentos(string nit) {
            return base.Channel.GetDocumentos(nit);
        }
        public System.Threading.Tasks.Task<Documento[]> GetDocumentosAsync(string nit) {
            return base.Channel.GetDocumentosAsync(nit);
        }

        public string SetDocumento(int Id, int IdEstado, System.DateTime Fecha, string Notas) {
            return base.Channel.SetDocumento(Id, IdEstado, Fecha, Notas);
        }
        public System.Threading.Tasks.Task<string> SetDocumentoAsync(int Id, int IdEstado, System.DateTime Fecha, string Notas) {
            return base.Channel.SetDocumentoAsync(Id, IdEstado, Fecha, Notas);
        }

        public DocumentoAdjuntos GetAdjuntos(int Id) {
            return base.Channel.GetAdjuntos(Id);
        }
        public System.Threading.Tasks.Task<DocumentoAdjuntos> GetAdjuntosAsync(int Id) {
            return base.Channel.GetAdjuntosAsync(Id);
        }
    }
}

#pragma warning restore 1591
