namespace AlbeNia.WebServices.DMSWeldetroFE {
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
        
        [System.ComponentModel.Browsable(false)]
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
        
        [System.ComponentModel.Browsable(false)]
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
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="Detalle", Namespace="http://tempuri.org/")]
    public class Detalle : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private int DetalleConsecutivoField;
        
        private int DetallePedidoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DetalleCodigoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DetalleNombreField;
        
        private decimal DetalleCantidadField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DetalleUnidadMedidaField;
        
        private decimal DetallePrecioUnitarioField;
        
        private decimal DetalleValorBrutoField;
        
        private decimal DetalleValorNetoField;
        
        private decimal DetallePorcentajeDescuentoField;
        
        private decimal DetalleValorDescuentoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DetalleClaseTrabajoField;
        
        private decimal DetalleTiempoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DetalleClaseOperacionField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DetalleCodOperarioField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DetalleNombreOperarioField;
        
        private decimal DetallePorcenApliDeducibleField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DetalleAdicional1Field;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DetalleAdicional2Field;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DetalleCodigoEstandarField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private DetalleImpuesto[] DetalleImpuestosField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private DetalleAdicional[] DetalleAdicionalesField;
        
        [System.ComponentModel.Browsable(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public int DetalleConsecutivo {
            get {
                return this.DetalleConsecutivoField;
            }
            set {
                if ((this.DetalleConsecutivoField.Equals(value) != true)) {
                    this.DetalleConsecutivoField = value;
                    this.RaisePropertyChanged("DetalleConsecutivo");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public int DetallePedido {
            get {
                return this.DetallePedidoField;
            }
            set {
                if ((this.DetallePedidoField.Equals(value) != true)) {
                    this.DetallePedidoField = value;
                    this.RaisePropertyChanged("DetallePedido");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
        public string DetalleCodigo {
            get {
                return this.DetalleCodigoField;
            }
            set {
                if ((object.ReferenceEquals(this.DetalleCodigoField, value) != true)) {
                    this.DetalleCodigoField = value;
                    this.RaisePropertyChanged("DetalleCodigo");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
        public string DetalleNombre {
            get {
                return this.DetalleNombreField;
            }
            set {
                if ((object.ReferenceEquals(this.DetalleNombreField, value) != true)) {
                    this.DetalleNombreField = value;
                    this.RaisePropertyChanged("DetalleNombre");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public decimal DetalleCantidad {
            get {
                return this.DetalleCantidadField;
            }
            set {
                if ((this.DetalleCantidadField.Equals(value) != true)) {
                    this.DetalleCantidadField = value;
                    this.RaisePropertyChanged("DetalleCantidad");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=5)]
        public string DetalleUnidadMedida {
            get {
                return this.DetalleUnidadMedidaField;
            }
            set {
                if ((object.ReferenceEquals(this.DetalleUnidadMedidaField, value) != true)) {
                    this.DetalleUnidadMedidaField = value;
                    this.RaisePropertyChanged("DetalleUnidadMedida");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public decimal DetallePrecioUnitario {
            get {
                return this.DetallePrecioUnitarioField;
            }
            set {
                if ((this.DetallePrecioUnitarioField.Equals(value) != true)) {
                    this.DetallePrecioUnitarioField = value;
                    this.RaisePropertyChanged("DetallePrecioUnitario");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public decimal DetalleValorBruto {
            get {
                return this.DetalleValorBrutoField;
            }
            set {
                if ((this.DetalleValorBrutoField.Equals(value) != true)) {
                    this.DetalleValorBrutoField = value;
                    this.RaisePropertyChanged("DetalleValorBruto");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public decimal DetalleValorNeto {
            get {
                return this.DetalleValorNetoField;
            }
            set {
                if ((this.DetalleValorNetoField.Equals(value) != true)) {
                    this.DetalleValorNetoField = value;
                    this.RaisePropertyChanged("DetalleValorNeto");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public decimal DetallePorcentajeDescuento {
            get {
                return this.DetallePorcentajeDescuentoField;
            }
            set {
                if ((this.DetallePorcentajeDescuentoField.Equals(value) != true)) {
                    this.DetallePorcentajeDescuentoField = value;
                    this.RaisePropertyChanged("DetallePorcentajeDescuento");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
        public decimal DetalleValorDescuento {
            get {
                return this.DetalleValorDescuentoField;
            }
            set {
                if ((this.DetalleValorDescuentoField.Equals(value) != true)) {
                    this.DetalleValorDescuentoField = value;
                    this.RaisePropertyChanged("DetalleValorDescuento");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=11)]
        public string DetalleClaseTrabajo {
            get {
                return this.DetalleClaseTrabajoField;
            }
            set {
                if ((object.ReferenceEquals(this.DetalleClaseTrabajoField, value) != true)) {
                    this.DetalleClaseTrabajoField = value;
                    this.RaisePropertyChanged("DetalleClaseTrabajo");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
        public decimal DetalleTiempo {
            get {
                return this.DetalleTiempoField;
            }
            set {
                if ((this.DetalleTiempoField.Equals(value) != true)) {
                    this.DetalleTiempoField = value;
                    this.RaisePropertyChanged("DetalleTiempo");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=13)]
        public string DetalleClaseOperacion {
            get {
                return this.DetalleClaseOperacionField;
            }
            set {
                if ((object.ReferenceEquals(this.DetalleClaseOperacionField, value) != true)) {
                    this.DetalleClaseOperacionField = value;
                    this.RaisePropertyChanged("DetalleClaseOperacion");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=14)]
        public string DetalleCodOperario {
            get {
                return this.DetalleCodOperarioField;
            }
            set {
                if ((object.ReferenceEquals(this.DetalleCodOperarioField, value) != true)) {
                    this.DetalleCodOperarioField = value;
                    this.RaisePropertyChanged("DetalleCodOperario");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=15)]
        public string DetalleNombreOperario {
            get {
                return this.DetalleNombreOperarioField;
            }
            set {
                if ((object.ReferenceEquals(this.DetalleNombreOperarioField, value) != true)) {
                    this.DetalleNombreOperarioField = value;
                    this.RaisePropertyChanged("DetalleNombreOperario");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=16)]
        public decimal DetallePorcenApliDeducible {
            get {
                return this.DetallePorcenApliDeducibleField;
            }
            set {
                if ((this.DetallePorcenApliDeducibleField.Equals(value) != true)) {
                    this.DetallePorcenApliDeducibleField = value;
                    this.RaisePropertyChanged("DetallePorcenApliDeducible");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=17)]
        public string DetalleAdicional1 {
            get {
                return this.DetalleAdicional1Field;
            }
            set {
                if ((object.ReferenceEquals(this.DetalleAdicional1Field, value) != true)) {
                    this.DetalleAdicional1Field = value;
                    this.RaisePropertyChanged("DetalleAdicional1");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=18)]
        public string DetalleAdicional2 {
            get {
                return this.DetalleAdicional2Field;
            }
            set {
                if ((object.ReferenceEquals(this.DetalleAdicional2Field, value) != true)) {
                    this.DetalleAdicional2Field = value;
                    this.RaisePropertyChanged("DetalleAdicional2");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=19)]
        public string DetalleCodigoEstandar {
            get {
                return this.DetalleCodigoEstandarField;
            }
            set {
                if ((object.ReferenceEquals(this.DetalleCodigoEstandarField, value) != true)) {
                    this.DetalleCodigoEstandarField = value;
                    this.RaisePropertyChanged("DetalleCodigoEstandar");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=20)]
        public DetalleImpuesto[] DetalleImpuestos {
            get {
                return this.DetalleImpuestosField;
            }
            set {
                if ((object.ReferenceEquals(this.DetalleImpuestosField, value) != true)) {
                    this.DetalleImpuestosField = value;
                    this.RaisePropertyChanged("DetalleImpuestos");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=21)]
        public DetalleAdicional[] DetalleAdicionales {
            get {
                return this.DetalleAdicionalesField;
            }
            set {
                if ((object.ReferenceEquals(this.DetalleAdicionalesField, value) != true)) {
                    this.DetalleAdicionalesField = value;
                    this.RaisePropertyChanged("DetalleAdicionales");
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
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="Impuesto", Namespace="http://tempuri.org/")]
    public class Impuesto : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ImpuestoCodigoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ImpuestoDescripcionField;
        
        private decimal ImpuestoBaseField;
        
        private decimal ImpuestoPorcentajeField;
        
        private decimal ImpuestoValorField;
        
        [System.ComponentModel.Browsable(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
        public string ImpuestoCodigo {
            get {
                return this.ImpuestoCodigoField;
            }
            set {
                if ((object.ReferenceEquals(this.ImpuestoCodigoField, value) != true)) {
                    this.ImpuestoCodigoField = value;
                    this.RaisePropertyChanged("ImpuestoCodigo");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
        public string ImpuestoDescripcion {
            get {
                return this.ImpuestoDescripcionField;
            }
            set {
                if ((object.ReferenceEquals(this.ImpuestoDescripcionField, value) != true)) {
                    this.ImpuestoDescripcionField = value;
                    this.RaisePropertyChanged("ImpuestoDescripcion");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public decimal ImpuestoBase {
            get {
                return this.ImpuestoBaseField;
            }
            set {
                if ((this.ImpuestoBaseField.Equals(value) != true)) {
                    this.ImpuestoBaseField = value;
                    this.RaisePropertyChanged("ImpuestoBase");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public decimal ImpuestoPorcentaje {
            get {
                return this.ImpuestoPorcentajeField;
            }
            set {
                if ((this.ImpuestoPorcentajeField.Equals(value) != true)) {
                    this.ImpuestoPorcentajeField = value;
                    this.RaisePropertyChanged("ImpuestoPorcentaje");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public decimal ImpuestoValor {
            get {
                return this.ImpuestoValorField;
            }
            set {
                if ((this.ImpuestoValorField.Equals(value) != true)) {
                    this.ImpuestoValorField = value;
                    this.RaisePropertyChanged("ImpuestoValor");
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
