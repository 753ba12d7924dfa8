namespace AlbeNia.WebServices.DMSCalrifenFE {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="Entrega", Namespace="http://tempuri.org/")]
    public class Entrega : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EntregaTransportadorRazonSocialField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EntregaTransportadorCodFiscalField;
        
        private int EntregaTransportadorResFiscalField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EntregaTransportadorTipoDocumentoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EntregaDepartamentoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EntregaCiudadField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EntregaDireccionField;

        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
        public string EntregaTransportadorRazonSocial {
            get {
                return this.EntregaTransportadorRazonSocialField;
            }
            set {
                if ((object.ReferenceEquals(this.EntregaTransportadorRazonSocialField, value) != true)) {
                    this.EntregaTransportadorRazonSocialField = value;
                    this.RaisePropertyChanged("EntregaTransportadorRazonSocial");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string EntregaTransportadorCodFiscal {
            get {
                return this.EntregaTransportadorCodFiscalField;
            }
            set {
                if ((object.ReferenceEquals(this.EntregaTransportadorCodFiscalField, value) != true)) {
                    this.EntregaTransportadorCodFiscalField = value;
                    this.RaisePropertyChanged("EntregaTransportadorCodFiscal");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public int EntregaTransportadorResFiscal {
            get {
                return this.EntregaTransportadorResFiscalField;
            }
            set {
                if ((this.EntregaTransportadorResFiscalField.Equals(value) != true)) {
                    this.EntregaTransportadorResFiscalField = value;
                    this.RaisePropertyChanged("EntregaTransportadorResFiscal");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
        public string EntregaTransportadorTipoDocumento {
            get {
                return this.EntregaTransportadorTipoDocumentoField;
            }
            set {
                if ((object.ReferenceEquals(this.EntregaTransportadorTipoDocumentoField, value) != true)) {
                    this.EntregaTransportadorTipoDocumentoField = value;
                    this.RaisePropertyChanged("EntregaTransportadorTipoDocumento");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=4)]
        public string EntregaDepartamento {
            get {
                return this.EntregaDepartamentoField;
            }
            set {
                if ((object.ReferenceEquals(this.EntregaDepartamentoField, value) != true)) {
                    this.EntregaDepartamentoField = value;
                    this.RaisePropertyChanged("EntregaDepartamento");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=5)]
        public string EntregaCiudad {
            get {
                return this.EntregaCiudadField;
            }
            set {
                if ((object.ReferenceEquals(this.EntregaCiudadField, value) != true)) {
                    this.EntregaCiudadField = value;
                    this.RaisePropertyChanged("EntregaCiudad");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=6)]
        public string EntregaDireccion {
            get {
                return this.EntregaDireccionField;
            }
            set {
                if ((object.ReferenceEquals(this.EntregaDireccionField, value) != true)) {
                    this.EntregaDireccionField = value;
                    this.RaisePropertyChanged("EntregaDireccion");
                }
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
