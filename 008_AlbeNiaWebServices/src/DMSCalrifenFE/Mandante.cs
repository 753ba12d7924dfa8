namespace AlbeNia.WebServices.DMSCalrifenFE {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="Mandante", Namespace="http://tempuri.org/")]
    public class Mandante : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteTipoDocumentoField;
        
        private int MandanteNumeroDocumentoField;
        
        private short MandanteDigitoVerificacionField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteRazonSocialField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteRazonComercialField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteNombresNaturalField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteApellido1NaturalField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteApellido2NaturalField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteDireccionField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteDepartamentoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteCiudadField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandantePaisField;
        
        private short MandanteTipoPersoneriaField;
        
        private short MandanteTipoRegimenField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteTipoObligacionField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteTipoRepresentacionField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteTipoEstablecimientoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteZonaPostalField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteNumeroContratoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteDescripcionContratoField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteTipoContratoField;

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
        public string MandanteTipoDocumento {
            get {
                return this.MandanteTipoDocumentoField;
            }
            set {
                if ((object.ReferenceEquals(this.MandanteTipoDocumentoField, value) != true)) {
                    this.MandanteTipoDocumentoField = value;
                    this.RaisePropertyChanged("MandanteTipoDocumento");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public int MandanteNumeroDocumento {
            get {
                return this.MandanteNumeroDocumentoField;
            }
            set {
                if ((this.MandanteNumeroDocumentoField.Equals(value) != true)) {
                    this.MandanteNumeroDocumentoField = value;
                    this.RaisePropertyChanged("MandanteNumeroDocumento");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public short MandanteDigitoVerificacion {
            get {
                return this.MandanteDigitoVerificacionField;
            }
            set {
                if ((this.MandanteDigitoVerificacionField.Equals(value) != true)) {
                    this.MandanteDigitoVerificacionField = value;
                    this.RaisePropertyChanged("MandanteDigitoVerificacion");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
        public string MandanteRazonSocial {
            get {
                return this.MandanteRazonSocialField;
            }
            set {
                if ((object.ReferenceEquals(this.MandanteRazonSocialField, value) != true)) {
                    this.MandanteRazonSocialField = value;
                    this.RaisePropertyChanged("MandanteRazonSocial");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=4)]
        public string MandanteRazonComercial {
            get {
                return this.MandanteRazonComercialField;
            }
            set {
                if ((object.ReferenceEquals(this.MandanteRazonComercialField, value) != true)) {
                    this.MandanteRazonComercialField = value;
                    this.RaisePropertyChanged("MandanteRazonComercial");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=5)]
        public string MandanteNombresNatural {
            get {
                return this.MandanteNombresNaturalField;
            }
            set {
                if ((object.ReferenceEquals(this.MandanteNombresNaturalField, value) != true)) {
                    this.MandanteNombresNaturalField = value;
                    this.RaisePropertyChanged("MandanteNombresNatural");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=6)]
        public string MandanteApellido1Natural {
            get {
                return this.MandanteApellido1NaturalField;
            }
            set {
                if ((object.ReferenceEquals(this.MandanteApellido1NaturalField, value) != true)) {
                    this.MandanteApellido1NaturalField = value;
                    this.RaisePropertyChanged("MandanteApellido1Natural");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=7)]
        public string MandanteApellido2Natural {
            get {
                return this.MandanteApellido2NaturalField;
            }
            set {
                if ((object.ReferenceEquals(this.MandanteApellido2NaturalField, value) != true)) {
                    this.MandanteApellido2NaturalField = value;
                    this.RaisePropertyChanged("MandanteApellido2Natural");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=8)]
        public string MandanteDireccion {
            get {
                return this.MandanteDireccionField;
            }
            set {
                if ((object.ReferenceEquals(this.MandanteDireccionField, value) != true)) {
                    this.MandanteDireccionField = value;
                    this.RaisePropertyChanged("MandanteDireccion");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=9)]
        public string MandanteDepartamento {
            get {
                return this.MandanteDepartamentoField;
            }
            set {
                if ((object.ReferenceEquals(this.MandanteDepartamentoField, value) != true)) {
                    this.MandanteDepartamentoField = value;
                    this.RaisePropertyChanged("MandanteDepartamento");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=10)]
        public string MandanteCiudad {
            get {
                return this.MandanteCiudadField;
            }
            set {
                if ((object.ReferenceEquals(this.MandanteCiudadField, value) != true)) {
                    this.MandanteCiudadField = value;
                    this.RaisePropertyChanged("MandanteCiudad");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=11)]
        public string MandantePais {
            get {
                return this.MandantePaisField;
            }
            set {
                if ((object.ReferenceEquals(this.MandantePaisField, value) != true)) {
                    this.MandantePaisField = value;
                    this.RaisePropertyChanged("MandantePais");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
        public short MandanteTipoPersoneria {
            get {
                return this.MandanteTipoPersoneriaField;
            }
            set {
                if ((this.MandanteTipoPersoneriaField.Equals(value) != true)) {
                    this.MandanteTipoPersoneriaField = value;
                    this.RaisePropertyChanged("MandanteTipoPersoneria");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=13)]
        public short MandanteTipoRegimen {
            get {
                return this.MandanteTipoRegimenField;
            }
            set {
                if ((this.MandanteTipoRegimenField.Equals(value) != true)) {
                    this.MandanteTipoRegimenField = value;
                    this.RaisePropertyChanged("MandanteTipoRegimen");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=14)]
        public string MandanteTipoObligacion {
            get {
                return this.MandanteTipoObligacionField;
            }
            set {
                if ((object.ReferenceEquals(this.MandanteTipoObligacionField, value) != true)) {
                    this.MandanteTipoObligacionField = value;
                    this.RaisePropertyChanged("MandanteTipoObligacion");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=15)]
        public string MandanteTipoRepresentacion {
            get {
                return this.MandanteTipoRepresentacionField;
            }
            set {
                if ((object.ReferenceEquals(this.MandanteTipoRepresentacionField, value) != true)) {
                    this.MandanteTipoRepresentacionField = value;
                    this.RaisePropertyChanged("MandanteTipoRepresentacion");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=16)]
        public string MandanteTipoEstablecimiento {
            get {
                return this.MandanteTipoEstablecimientoField;
            }
            set {
                if ((object.ReferenceEquals(this.MandanteTipoEstablecimientoField, value) != true)) {
                    this.MandanteTipoEstablecimientoField = value;
                    this.RaisePropertyChanged("MandanteTipoEstablecimiento");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=17)]
        public string MandanteZonaPostal {
            get {
                return this.MandanteZonaPostalField;
            }
            set {
                if ((object.ReferenceEquals(this.MandanteZonaPostalField, value) != true)) {
                    this.MandanteZonaPostalField = value;
                    this.RaisePropertyChanged("MandanteZonaPostal");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=18)]
        public string MandanteNumeroContrato {
            get {
                return this.MandanteNumeroContratoField;
            }
            set {
                if ((object.ReferenceEquals(this.MandanteNumeroContratoField, value) != true)) {
                    this.MandanteNumeroContratoField = value;
                    this.RaisePropertyChanged("MandanteNumeroContrato");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=19)]
        public string MandanteDescripcionContrato {
            get {
                return this.MandanteDescripcionContratoField;
            }
            set {
                if ((object.ReferenceEquals(this.MandanteDescripcionContratoField, value) != true)) {
                    this.MandanteDescripcionContratoField = value;
                    this.RaisePropertyChanged("MandanteDescripcionContrato");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=20)]
        public string MandanteTipoContrato {
            get {
                return this.MandanteTipoContratoField;
            }
            set {
                if ((object.ReferenceEquals(this.MandanteTipoContratoField, value) != true)) {
                    this.MandanteTipoContratoField = value;
                    this.RaisePropertyChanged("MandanteTipoContrato");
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
