namespace AlbeNia.WebServices.DMSCalrifenFE {
    using System.Runtime.Serialization;
    using System;
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="ContactoEmisor", Namespace="http://tempuri.org/")]
    [System.SerializableAttribute()]
    public partial class ContactoEmisor : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ContEmisorNombresField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ContEmisorApellido1Field;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ContEmisorApellido2Field;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ContEmisorAreaField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ContEmisorCargoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ContEmisorTelefonoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ContEmisorEmailField;
        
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
        public string ContEmisorNombres {
            get {
                return this.ContEmisorNombresField;
            }
            set {
                if ((object.ReferenceEquals(this.ContEmisorNombresField, value) != true)) {
                    this.ContEmisorNombresField = value;
                    this.RaisePropertyChanged("ContEmisorNombres");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string ContEmisorApellido1 {
            get {
                return this.ContEmisorApellido1Field;
            }
            set {
                if ((object.ReferenceEquals(this.ContEmisorApellido1Field, value) != true)) {
                    this.ContEmisorApellido1Field = value;
                    this.RaisePropertyChanged("ContEmisorApellido1");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
        public string ContEmisorApellido2 {
            get {
                return this.ContEmisorApellido2Field;
            }
            set {
                if ((object.ReferenceEquals(this.ContEmisorApellido2Field, value) != true)) {
                    this.ContEmisorApellido2Field = value;
                    this.RaisePropertyChanged("ContEmisorApellido2");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
        public string ContEmisorArea {
            get {
                return this.ContEmisorAreaField;
            }
            set {
                if ((object.ReferenceEquals(this.ContEmisorAreaField, value) != true)) {
                    this.ContEmisorAreaField = value;
                    this.RaisePropertyChanged("ContEmisorArea");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=4)]
        public string ContEmisorCargo {
            get {
                return this.ContEmisorCargoField;
            }
            set {
                if ((object.ReferenceEquals(this.ContEmisorCargoField, value) != true)) {
                    this.ContEmisorCargoField = value;
                    this.RaisePropertyChanged("ContEmisorCargo");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=5)]
        public string ContEmisorTelefono {
            get {
                return this.ContEmisorTelefonoField;
            }
            set {
                if ((object.ReferenceEquals(this.ContEmisorTelefonoField, value) != true)) {
                    this.ContEmisorTelefonoField = value;
                    this.RaisePropertyChanged("ContEmisorTelefono");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=6)]
        public string ContEmisorEmail {
            get {
                return this.ContEmisorEmailField;
            }
            set {
                if ((object.ReferenceEquals(this.ContEmisorEmailField, value) != true)) {
                    this.ContEmisorEmailField = value;
                    this.RaisePropertyChanged("ContEmisorEmail");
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
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="InformacionCliente", Namespace="http://tempuri.org/")]
    [System.SerializableAttribute()]
    public partial class InformacionCliente : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private int ClienteTipoDocumentoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ClienteNombresNaturalField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ClienteApellido1NaturalField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ClienteApellido2NaturalField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ClienteNumeroDocumentoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ClienteDigitoVerificacionField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ClienteRazonSocialField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ClienteRazonComercialField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ClienteDireccionField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ClienteDepartamentoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ClienteCiudadField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ClientePaisField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CienteTipoPersoneriaField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ClienteTipoRegimenField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ClienteResponsabilidadFiscalField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ClienteRegimenFiscalField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ClienteCodigoPostalField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ClienteIdiomaField;
        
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
        public int ClienteTipoDocumento {
            get {
                return this.ClienteTipoDocumentoField;
            }
            set {
                if ((this.ClienteTipoDocumentoField.Equals(value) != true)) {
                    this.ClienteTipoDocumentoField = value;
                    this.RaisePropertyChanged("ClienteTipoDocumento");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string ClienteNombresNatural {
            get {
                return this.ClienteNombresNaturalField;
            }
            set {
                if ((object.ReferenceEquals(this.ClienteNombresNaturalField, value) != true)) {
                    this.ClienteNombresNaturalField = value;
                    this.RaisePropertyChanged("ClienteNombresNatural");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
        public string ClienteApellido1Natural {
            get {
                return this.ClienteApellido1NaturalField;
            }
            set {
                if ((object.ReferenceEquals(this.ClienteApellido1NaturalField, value) != true)) {
                    this.ClienteApellido1NaturalField = value;
                    this.RaisePropertyChanged("ClienteApellido1Natural");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
        public string ClienteApellido2Natural {
            get {
                return this.ClienteApellido2NaturalField;
            }
            set {
                if ((object.ReferenceEquals(this.ClienteApellido2NaturalField, value) != true)) {
                    this.ClienteApellido2NaturalField = value;
                    this.RaisePropertyChanged("ClienteApellido2Natural");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=4)]
        public string ClienteNumeroDocumento {
            get {
                return this.ClienteNumeroDocumentoField;
            }
            set {
                if ((object.ReferenceEquals(this.ClienteNumeroDocumentoField, value) != true)) {
                    this.ClienteNumeroDocumentoField = value;
                    this.RaisePropertyChanged("ClienteNumeroDocumento");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=5)]
        public string ClienteDigitoVerificacion {
            get {
                return this.ClienteDigitoVerificacionField;
            }
            set {
                if ((object.ReferenceEquals(this.ClienteDigitoVerificacionField, value) != true)) {
                    this.ClienteDigitoVerificacionField = value;
                    this.RaisePropertyChanged("ClienteDigitoVerificacion");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=6)]
        public string ClienteRazonSocial {
            get {
                return this.ClienteRazonSocialField;
            }
            set {
                if ((object.ReferenceEquals(this.ClienteRazonSocialField, value) != true)) {
                    this.ClienteRazonSocialField = value;
                    this.RaisePropertyChanged("ClienteRazonSocial");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=7)]
        public string ClienteRazonComercial {
            get {
                return this.ClienteRazonComercialField;
            }
            set {
                if ((object.ReferenceEquals(this.ClienteRazonComercialField, value) != true)) {
                    this.ClienteRazonComercialField = value;
                    this.RaisePropertyChanged("ClienteRazonComercial");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=8)]
        public string ClienteDireccion {
            get {
                return this.ClienteDireccionField;
            }
            set {
                if ((object.ReferenceEquals(this.ClienteDireccionField, value) != true)) {
                    this.ClienteDireccionField = value;
                    this.RaisePropertyChanged("ClienteDireccion");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=9)]
        public string ClienteDepartamento {
            get {
                return this.ClienteDepartamentoField;
            }
            set {
                if ((object.ReferenceEquals(this.ClienteDepartamentoField, value) != true)) {
                    this.ClienteDepartamentoField = value;
                    this.RaisePropertyChanged("ClienteDepartamento");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=10)]
        public string ClienteCiudad {
            get {
                return this.ClienteCiudadField;
            }
            set {
                if ((object.ReferenceEquals(this.ClienteCiudadField, value) != true)) {
                    this.ClienteCiudadField = value;
                    this.RaisePropertyChanged("ClienteCiudad");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=11)]
        public string ClientePais {
            get {
                return this.ClientePaisField;
            }
            set {
                if ((object.ReferenceEquals(this.ClientePaisField, value) != true)) {
                    this.ClientePaisField = value;
                    this.RaisePropertyChanged("ClientePais");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=12)]
        public string CienteTipoPersoneria {
            get {
                return this.CienteTipoPersoneriaField;
            }
            set {
                if ((object.ReferenceEquals(this.CienteTipoPersoneriaField, value) != true)) {
                    this.CienteTipoPersoneriaField = value;
                    this.RaisePropertyChanged("CienteTipoPersoneria");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=13)]
        public string ClienteTipoRegimen {
            get {
                return this.ClienteTipoRegimenField;
            }
            set {
                if ((object.ReferenceEquals(this.ClienteTipoRegimenField, value) != true)) {
                    this.ClienteTipoRegimenField = value;
                    this.RaisePropertyChanged("ClienteTipoRegimen");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=14)]
        public string ClienteResponsabilidadFiscal {
            get {
                return this.ClienteResponsabilidadFiscalField;
            }
            set {
                if ((object.ReferenceEquals(this.ClienteResponsabilidadFiscalField, value) != true)) {
                    this.ClienteResponsabilidadFiscalField = value;
                    this.RaisePropertyChanged("ClienteResponsabilidadFiscal");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=15)]
        public string ClienteRegimenFiscal {
            get {
                return this.ClienteRegimenFiscalField;
            }
            set {
                if ((object.ReferenceEquals(this.ClienteRegimenFiscalField, value) != true)) {
                    this.ClienteRegimenFiscalField = value;
                    this.RaisePropertyChanged("ClienteRegimenFiscal");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=16)]
        public string ClienteCodigoPostal {
            get {
                return this.ClienteCodigoPostalField;
            }
            set {
                if ((object.ReferenceEquals(this.ClienteCodigoPostalField, value) != true)) {
                    this.ClienteCodigoPostalField = value;
                    this.RaisePropertyChanged("ClienteCodigoPostal");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=17)]
        public string ClienteIdioma {
            get {
                return this.ClienteIdiomaField;
            }
            set {
                if ((object.ReferenceEquals(this.ClienteIdiomaField, value) != true)) {
                    this.ClienteIdiomaField = value;
                    this.RaisePropertyChanged("ClienteIdioma");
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
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="ContactoCliente", Namespace="http://tempuri.org/")]
    [System.SerializableAttribute()]
    public partial class ContactoCliente : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ContClienteNombresField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ContClienteApellido1Field;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ContClienteApellido2Field;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ContClienteAreaField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ContClienteCargoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ContClienteTelefonoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ContClienteEmailField;
        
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
        public string ContClienteNombres {
            get {
                return this.ContClienteNombresField;
            }
            set {
                if ((object.ReferenceEquals(this.ContClienteNombresField, value) != true)) {
                    this.ContClienteNombresField = value;
                    this.RaisePropertyChanged("ContClienteNombres");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string ContClienteApellido1 {
            get {
                return this.ContClienteApellido1Field;
            }
            set {
                if ((object.ReferenceEquals(this.ContClienteApellido1Field, value) != true)) {
                    this.ContClienteApellido1Field = value;
                    this.RaisePropertyChanged("ContClienteApellido1");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
        public string ContClienteApellido2 {
            get {
                return this.ContClienteApellido2Field;
            }
            set {
                if ((object.ReferenceEquals(this.ContClienteApellido2Field, value) != true)) {
                    this.ContClienteApellido2Field = value;
                    this.RaisePropertyChanged("ContClienteApellido2");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
        public string ContClienteArea {
            get {
                return this.ContClienteAreaField;
            }
            set {
                if ((object.ReferenceEquals(this.ContClienteAreaField, value) != true)) {
                    this.ContClienteAreaField = value;
                    this.RaisePropertyChanged("ContClienteArea");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=4)]
        public string ContClienteCargo {
            get {
                return this.ContClienteCargoField;
            }
            set {
                if ((object.ReferenceEquals(this.ContClienteCargoField, value) != true)) {
                    this.ContClienteCargoField = value;
                    this.RaisePropertyChanged("ContClienteCargo");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=5)]
        public string ContClienteTelefono {
            get {
                return this.ContClienteTelefonoField;
            }
            set {
                if ((object.ReferenceEquals(this.ContClienteTelefonoField, value) != true)) {
                    this.ContClienteTelefonoField = value;
                    this.RaisePropertyChanged("ContClienteTelefono");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=6)]
        public string ContClienteEmail {
            get {
                return this.ContClienteEmailField;
            }
            set {
                if ((object.ReferenceEquals(this.ContClienteEmailField, value) != true)) {
                    this.ContClienteEmailField = value;
                    this.RaisePropertyChanged("ContClienteEmail");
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
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="Total", Namespace="http://tempuri.org/")]
    [System.SerializableAttribute()]
    public partial class Total : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private decimal TotalBrutoField;
        
        private decimal TotalDescuentosField;
        
        private decimal TotalBaseField;
        
        private decimal TotalIvaField;
        
        private decimal TotalRetencionFuenteField;
        
        private decimal TotalRetencionIcaField;
        
        private decimal TotalImpoconsumoField;
        
        private decimal TotalRetencionIvaField;
        
        private decimal TotalGeneralField;
        
        private decimal TotalManoObraField;
        
        private decimal TotalRepuestosField;
        
        private decimal TotalTrabajosExternosField;
        
        private decimal TotalVentaGravadaField;
        
        private decimal TotalValorAnticipoField;
        
        private System.DateTime TotalFechaAnticipoField;
        
        private int TotalLineasField;
        
        private int TotalAdjuntosField;
        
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
        public decimal TotalBruto {
            get {
                return this.TotalBrutoField;
            }
            set {
                if ((this.TotalBrutoField.Equals(value) != true)) {
                    this.TotalBrutoField = value;
                    this.RaisePropertyChanged("TotalBruto");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public decimal TotalDescuentos {
            get {
                return this.TotalDescuentosField;
            }
            set {
                if ((this.TotalDescuentosField.Equals(value) != true)) {
                    this.TotalDescuentosField = value;
                    this.RaisePropertyChanged("TotalDescuentos");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public decimal TotalBase {
            get {
                return this.TotalBaseField;
            }
            set {
                if ((this.TotalBaseField.Equals(value) != true)) {
                    this.TotalBaseField = value;
                    this.RaisePropertyChanged("TotalBase");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public decimal TotalIva {
            get {
                return this.TotalIvaField;
            }
            set {
                if ((this.TotalIvaField.Equals(value) != true)) {
                    this.TotalIvaField = value;
                    this.RaisePropertyChanged("TotalIva");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public decimal TotalRetencionFuente {
            get {
                return this.TotalRetencionFuenteField;
            }
            set {
                if ((this.TotalRetencionFuenteField.Equals(value) != true)) {
                    this.TotalRetencionFuenteField = value;
                    this.RaisePropertyChanged("TotalRetencionFuente");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public decimal TotalRetencionIca {
            get {
                return this.TotalRetencionIcaField;
            }
            set {
                if ((this.TotalRetencionIcaField.Equals(value) != true)) {
                    this.TotalRetencionIcaField = value;
                    this.RaisePropertyChanged("TotalRetencionIca");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public decimal TotalImpoconsumo {
            get {
                return this.TotalImpoconsumoField;
            }
            set {
                if ((this.TotalImpoconsumoField.Equals(value) != true)) {
                    this.TotalImpoconsumoField = value;
                    this.RaisePropertyChanged("TotalImpoconsumo");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public decimal TotalRetencionIva {
            get {
                return this.TotalRetencionIvaField;
            }
            set {
                if ((this.TotalRetencionIvaField.Equals(value) != true)) {
                    this.TotalRetencionIvaField = value;
                    this.RaisePropertyChanged("TotalRetencionIva");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public decimal TotalGeneral {
            get {
                return this.TotalGeneralField;
            }
            set {
                if ((this.TotalGeneralField.Equals(value) != true)) {
                    this.TotalGeneralField = value;
                    this.RaisePropertyChanged("TotalGeneral");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public decimal TotalManoObra {
            get {
                return this.TotalManoObraField;
            }
            set {
                if ((this.TotalManoObraField.Equals(value) != true)) {
                    this.TotalManoObraField = value;
                    this.RaisePropertyChanged("TotalManoObra");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
        public decimal TotalRepuestos {
            get {
                return this.TotalRepuestosField;
            }
            set {
                if ((this.TotalRepuestosField.Equals(value) != true)) {
                    this.TotalRepuestosField = value;
                    this.RaisePropertyChanged("TotalRepuestos");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=11)]
        public decimal TotalTrabajosExternos {
            get {
                return this.TotalTrabajosExternosField;
            }
            set {
                if ((this.TotalTrabajosExternosField.Equals(value) != true)) {
                    this.TotalTrabajosExternosField = value;
                    this.RaisePropertyChanged("TotalTrabajosExternos");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
        public decimal TotalVentaGravada {
            get {
                return this.TotalVentaGravadaField;
            }
            set {
                if ((this.TotalVentaGravadaField.Equals(value) != true)) {
                    this.TotalVentaGravadaField = value;
                    this.RaisePropertyChanged("TotalVentaGravada");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=13)]
        public decimal TotalValorAnticipo {
            get {
                return this.TotalValorAnticipoField;
            }
            set {
                if ((this.TotalValorAnticipoField.Equals(value) != true)) {
                    this.TotalValorAnticipoField = value;
                    this.RaisePropertyChanged("TotalValorAnticipo");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=14)]
        public System.DateTime TotalFechaAnticipo {
            get {
                return this.TotalFechaAnticipoField;
            }
            set {
                if ((this.TotalFechaAnticipoField.Equals(value) != true)) {
                    this.TotalFechaAnticipoField = value;
                    this.RaisePropertyChanged("TotalFechaAnticipo");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=15)]
        public int TotalLineas {
            get {
                return this.TotalLineasField;
            }
            set {
                if ((this.TotalLineasField.Equals(value) != true)) {
                    this.TotalLineasField = value;
                    this.RaisePropertyChanged("TotalLineas");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=16)]
        public int TotalAdjuntos {
            get {
                return this.TotalAdjuntosField;
            }
            set {
                if ((this.TotalAdjuntosField.Equals(value) != true)) {
                    this.TotalAdjuntosField = value;
                    this.RaisePropertyChanged("TotalAdjuntos");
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
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="Autorizacion", Namespace="http://tempuri.org/")]
    [System.SerializableAttribute()]
    public partial class Autorizacion : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string NumeroAutorizacionField;
        
        private System.DateTime FechaInicialField;
        
        private System.DateTime FechaFinalField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string PrefijoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string NumeroInicialField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string NumeroFInalField;
        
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
        public string NumeroAutorizacion {
            get {
                return this.NumeroAutorizacionField;
            }
            set {
                if ((object.ReferenceEquals(this.NumeroAutorizacionField, value) != true)) {
                    this.NumeroAutorizacionField = value;
                    this.RaisePropertyChanged("NumeroAutorizacion");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public System.DateTime FechaInicial {
            get {
                return this.FechaInicialField;
            }
            set {
                if ((this.FechaInicialField.Equals(value) != true)) {
                    this.FechaInicialField = value;
                    this.RaisePropertyChanged("FechaInicial");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public System.DateTime FechaFinal {
            get {
                return this.FechaFinalField;
            }
            set {
                if ((this.FechaFinalField.Equals(value) != true)) {
                    this.FechaFinalField = value;
                    this.RaisePropertyChanged("FechaFinal");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
        public string Prefijo {
            get {
                return this.PrefijoField;
            }
            set {
                if ((object.ReferenceEquals(this.PrefijoField, value) != true)) {
                    this.PrefijoField = value;
                    this.RaisePropertyChanged("Prefijo");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=4)]
        public string NumeroInicial {
            get {
                return this.NumeroInicialField;
            }
            set {
                if ((object.ReferenceEquals(this.NumeroInicialField, value) != true)) {
                    this.NumeroInicialField = value;
                    this.RaisePropertyChanged("NumeroInicial");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=5)]
        public string NumeroFInal {
            get {
                return this.NumeroFInalField;
            }
            set {
                if ((object.ReferenceEquals(this.NumeroFInalField, value) != true)) {
                    this.NumeroFInalField = value;
                    this.RaisePropertyChanged("NumeroFInal");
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
