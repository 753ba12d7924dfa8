#pragma warning disable 1591

namespace AlbeNia.WebServices.DMS {
    /// <summary>
    /// Represents a Detalle.
    /// </summary>
    [global::System.SerializableAttribute()]
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.Runtime.Serialization.DataContractAttribute(Name="Detalle", Namespace="http://tempuri.org/")]
    public class Detalle : object, global::System.Runtime.Serialization.IExtensibleDataObject, global::System.ComponentModel.INotifyPropertyChanged {
        
        /// <summary>
        /// Holds incoming XML elements that match no data member, so extra data from a sender
        /// survives a read-then-write round trip; NonSerialized keeps it out of binary
        /// serialization of the fields.
        /// </summary>
        [global::System.NonSerializedAttribute()]
        private global::System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        /// <summary>
        /// Without an OptionalField mark, binary deserialization of a stream that lacks this field
        /// fails, unlike the string and list fields marked below.
        /// </summary>
        private int DetalleConsecutivoField;
        
        private int DetallePedidoField;
        
        /// <summary>
        /// OptionalField lets binary deserialization accept a stream without this field and leave
        /// it null.
        /// </summary>
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DetalleCodigoField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DetalleNombreField;
        
        /// <summary>
        /// A decimal keeps both value and scale, but the setter's Equals test looks only at the
        /// value, which matters in the setter below.
        /// </summary>
        private decimal DetalleCantidadField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DetalleUnidadMedidaField;
        
        private decimal DetallePrecioUnitarioField;
        
        private decimal DetalleValorBrutoField;
        
        private decimal DetalleValorNetoField;
        
        private decimal DetallePorcentajeDescuentoField;
        
        private decimal DetalleValorDescuentoField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DetalleClaseTrabajoField;
        
        private decimal DetalleTiempoField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DetalleClaseOperacionField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DetalleCodOperarioField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DetalleNombreOperarioField;
        
        private decimal DetallePorcenApliDeducibleField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DetalleAdicional1Field;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DetalleAdicional2Field;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DetalleCodigoEstandarField;
        
        /// <summary>
        /// Starts null and no constructor here creates it, so a caller must assign a list before
        /// adding entries through the property.
        /// </summary>
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.Collections.Generic.List<DetalleImpuesto> DetalleImpuestosField;
        
        /// <summary>
        /// Also starts null; the same rule as DetalleImpuestosField applies before entries can be
        /// added.
        /// </summary>
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.Collections.Generic.List<DetalleAdicional> DetalleAdicionalesField;
        
        /// <summary>
        /// Required by IExtensibleDataObject: the serializer fills it while reading and writes its
        /// contents back on output. Browsable(false) hides it from property grids, and its setter
        /// raises no change event, unlike the data members below.
        /// </summary>
        [global::System.ComponentModel.BrowsableAttribute(false)]
        public global::System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        /// <summary>
        /// DetalleConsecutivo and DetallePedido carry no Order, so the serializer emits them first
        /// and alphabetically: DetalleConsecutivo, then DetallePedido, then DetalleCodigo at Order
        /// 2. IsRequired makes a read fail with a SerializationException when the element is
        /// missing, and the value is always written, even 0.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public int DetalleConsecutivo {
            get {
                return this.DetalleConsecutivoField;
            }
            set {
                // int Equals compares values, so assigning 5 over a stored 5 neither stores nor
                // notifies.
                if ((this.DetalleConsecutivoField.Equals(value) != true)) {
                    this.DetalleConsecutivoField = value;
                    this.RaisePropertyChanged("DetalleConsecutivo");
                }
            }
        }
        
        /// <summary>
        /// Required like DetalleConsecutivo; an incoming number above 2,147,483,647 does not fit
        /// this int and the read fails.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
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
        
        /// <summary>
        /// EmitDefaultValue=false leaves this element out of the output only while the value is
        /// null.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
        public string DetalleCodigo {
            get {
                return this.DetalleCodigoField;
            }
            set {
                // ReferenceEquals compares instances, not text: a different string object with the
                // same characters counts as a change and raises the event, while reassigning the
                // same instance does nothing.
                if ((object.ReferenceEquals(this.DetalleCodigoField, value) != true)) {
                    this.DetalleCodigoField = value;
                    this.RaisePropertyChanged("DetalleCodigo");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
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
        
        /// <summary>
        /// Required decimal: it is written on output even when 0, and its absence aborts a read.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public decimal DetalleCantidad {
            get {
                return this.DetalleCantidadField;
            }
            set {
                // decimal Equals ignores trailing zeros, so setting 2.50 while the field holds 2.5
                // counts as no change: the field keeps 2.5 and no event fires, which shows
                // wherever the stored value's text form is used later.
                if ((this.DetalleCantidadField.Equals(value) != true)) {
                    this.DetalleCantidadField = value;
                    this.RaisePropertyChanged("DetalleCantidad");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=5)]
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
        
        /// <summary>
        /// Orders 6 to 10 are required decimals written one after another; the serializer matches
        /// incoming elements in this sequence.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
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
        
        /// <summary>
        /// Stored as given; nothing in this class derives it from DetalleCantidad and
        /// DetallePrecioUnitario or checks it against them.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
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
        
        /// <summary>
        /// Also stored as given, with the same value-based change test as the other decimals.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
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
        
        /// <summary>
        /// No check ties this value to DetalleValorDescuento; the class computes nothing from one
        /// member for another.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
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
        
        /// <summary>
        /// Optional string between two required decimals; when it is null it is skipped and
        /// DetalleTiempo follows DetalleValorDescuento directly in the output.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=11)]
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
        
        /// <summary>
        /// Required decimal at Order 12; a new instance holds 0 here, and that 0 is written out.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=13)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=14)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=15)]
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
        
        /// <summary>
        /// The last required member; every member after it in Order is a string or list that is
        /// skipped while null.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=16)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=17)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=18)]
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
        
        /// <summary>
        /// Optional string at Order 19, omitted from output while null.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=19)]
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
        
        /// <summary>
        /// EmitDefaultValue=false omits the element only when the list is null; an empty list is
        /// still written as an empty element.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=20)]
        public System.Collections.Generic.List<DetalleImpuesto> DetalleImpuestos {
            get {
                return this.DetalleImpuestosField;
            }
            set {
                // Only swapping in a different list object raises the event; adding to or removing
                // from the current list changes its contents without any notification from this
                // class.
                if ((object.ReferenceEquals(this.DetalleImpuestosField, value) != true)) {
                    this.DetalleImpuestosField = value;
                    this.RaisePropertyChanged("DetalleImpuestos");
                }
            }
        }
        
        /// <summary>
        /// Last member at Order 21; the same null-omission and reference-change rules as
        /// DetalleImpuestos apply.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=21)]
        public System.Collections.Generic.List<DetalleAdicional> DetalleAdicionales {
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
        
        /// <summary>
        /// Raised by each data-member setter after its field is updated, so a handler that reads
        /// the property sees the new value.
        /// </summary>
        public event global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            // Copying the delegate first means a handler removed on another thread between the
            // null check and the call cannot leave a null to invoke.
            global::System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            // With no subscribers the setters still store values; only the notification is
            // skipped.
            if ((propertyChanged != null)) {
                propertyChanged(this, new global::System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}

#pragma warning restore 1591
