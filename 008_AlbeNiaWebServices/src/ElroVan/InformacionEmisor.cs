namespace AlbeNia.WebServices.ElroVan {
    using System.Runtime.Serialization;
    using System;

    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="InformacionEmisor", Namespace="http://tempuri.org/")]
    [System.SerializableAttribute()]
    public class InformacionEmisor : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private int EmisorTipoDocumentoField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EmisorNumeroDocumentoField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EmisorDigitoVerificacionField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EmisorRazonSocialField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EmisorRazonComercialField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EmisorDireccionField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EmisorDepartamentoField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EmisorCiudadField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EmisorPaisField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EmisorTipoRegimenField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EmisorCodigoPostalField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EmisorResponsabilidadFiscalField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EmisorRegimenFiscalField;

        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public int EmisorTipoDocumento {
            get {
                return this.EmisorTipoDocumentoField;
            }
            set {
                if ((this.EmisorTipoDocumentoField.Equals(value) != true)) {
                    this.EmisorTipoDocumentoField = value;
                    this.RaisePropertyChanged("EmisorTipoDocumento");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string EmisorNumeroDocumento {
            get {
                return this.EmisorNumeroDocumentoField;
            }
            set {
                if ((object.ReferenceEquals(this.EmisorNumeroDocumentoField, value) != true)) {
                    this.EmisorNumeroDocumentoField = value;
                    this.RaisePropertyChanged("EmisorNumeroDocumento");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
        public string EmisorDigitoVerificacion {
            get {
                return this.EmisorDigitoVerificacionField;
            }
            set {
                if ((object.ReferenceEquals(this.EmisorDigitoVerificacionField, value) != true)) {
                    this.EmisorDigitoVerificacionField = value;
                    this.RaisePropertyChanged("EmisorDigitoVerificacion");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
        public string EmisorRazonSocial {
            get {
                return this.EmisorRazonSocialField;
            }
            set {
                if ((object.ReferenceEquals(this.EmisorRazonSocialField, value) != true)) {
                    this.EmisorRazonSocialField = value;
                    this.RaisePropertyChanged("EmisorRazonSocial");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=4)]
        public string EmisorRazonComercial {
            get {
                return this.EmisorRazonComercialField;
            }
            set {
                if ((object.ReferenceEquals(this.EmisorRazonComercialField, value) != true)) {
                    this.EmisorRazonComercialField = value;
                    this.RaisePropertyChanged("EmisorRazonComercial");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=5)]
        public string EmisorDireccion {
            get {
                return this.EmisorDireccionField;
            }
            set {
                if ((object.ReferenceEquals(this.EmisorDireccionField, value) != true)) {
                    this.EmisorDireccionField = value;
                    this.RaisePropertyChanged("EmisorDireccion");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=6)]
        public string EmisorDepartamento {
            get {
                return this.EmisorDepartamentoField;
            }
            set {
                if ((object.ReferenceEquals(this.EmisorDepartamentoField, value) != true)) {
                    this.EmisorDepartamentoField = value;
                    this.RaisePropertyChanged("EmisorDepartamento");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=7)]
        public string EmisorCiudad {
            get {
                return this.EmisorCiudadField;
            }
            set {
                if ((object.ReferenceEquals(this.EmisorCiudadField, value) != true)) {
                    this.EmisorCiudadField = value;
                    this.RaisePropertyChanged("EmisorCiudad");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=8)]
        public string EmisorPais {
            get {
                return this.EmisorPaisField;
            }
            set {
                if ((object.ReferenceEquals(this.EmisorPaisField, value) != true)) {
                    this.EmisorPaisField = value;
                    this.RaisePropertyChanged("EmisorPais");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=9)]
        public string EmisorTipoRegimen {
            get {
                return this.EmisorTipoRegimenField;
            }
            set {
                if ((object.ReferenceEquals(this.EmisorTipoRegimenField, value) != true)) {
                    this.EmisorTipoRegimenField = value;
                    this.RaisePropertyChanged("EmisorTipoRegimen");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=10)]
        public string EmisorCodigoPostal {
            get {
                return this.EmisorCodigoPostalField;
            }
            set {
                if ((object.ReferenceEquals(this.EmisorCodigoPostalField, value) != true)) {
                    this.EmisorCodigoPostalField = value;
                    this.RaisePropertyChanged("EmisorCodigoPostal");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=11)]
        public string EmisorResponsabilidadFiscal {
            get {
                return this.EmisorResponsabilidadFiscalField;
            }
            set {
                if ((object.ReferenceEquals(this.EmisorResponsabilidadFiscalField, value) != true)) {
                    this.EmisorResponsabilidadFiscalField = value;
                    this.RaisePropertyChanged("EmisorResponsabilidadFiscal");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=12)]
        public string EmisorRegimenFiscal {
            get {
                return this.EmisorRegimenFiscalField;
            }
            set {
                if ((object.ReferenceEquals(this.EmisorRegimenFiscalField, value) != true)) {
                    this.EmisorRegimenFiscalField = value;
                    this.RaisePropertyChanged("EmisorRegimenFiscal");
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
