namespace AlbeNia.WebServices.DMSCalrifenFE {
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
}
