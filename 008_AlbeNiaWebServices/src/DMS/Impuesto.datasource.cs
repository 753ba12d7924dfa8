/*
 * Defines Impuesto, a data contract with two strings and three required decimals handled by the
 * DataContractSerializer through its properties. Each setter stores a value only when it differs,
 * comparing decimals by Equals and strings by reference, and then raises PropertyChanged. Null
 * strings are left out of the output, while the decimals are always written.
 */
#pragma warning disable 1591

namespace AlbeNia.WebServices.DMS {
    /// <summary>
    /// Represents a Impuesto.
    /// </summary>
    [global::System.SerializableAttribute()]
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.Runtime.Serialization.DataContractAttribute(Name="Impuesto", Namespace="http://tempuri.org/")]
    public class Impuesto : object, global::System.Runtime.Serialization.IExtensibleDataObject, global::System.ComponentModel.INotifyPropertyChanged {
        
        /// <summary>
        /// Keeps unmatched incoming elements for round trips; binary serialization skips it.
        /// </summary>
        [global::System.NonSerializedAttribute()]
        private global::System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ImpuestoCodigoField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ImpuestoDescripcionField;
        
        /// <summary>
        /// The three decimal fields lack OptionalField, so binary deserialization of a stream
        /// missing one of them fails.
        /// </summary>
        private decimal ImpuestoBaseField;
        
        private decimal ImpuestoPorcentajeField;
        
        private decimal ImpuestoValorField;
        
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
        /// ImpuestoCodigo and ImpuestoDescripcion have no Order, so they are emitted first in
        /// alphabetical order, ahead of ImpuestoBase at Order 2.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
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
        
        /// <summary>
        /// Required: a missing element aborts the read, and 0 is still written.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public decimal ImpuestoBase {
            get {
                return this.ImpuestoBaseField;
            }
            set {
                // decimal Equals ignores scale, so setting 10.00 over a stored 10 keeps 10 and
                // raises nothing.
                if ((this.ImpuestoBaseField.Equals(value) != true)) {
                    this.ImpuestoBaseField = value;
                    this.RaisePropertyChanged("ImpuestoBase");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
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
        
        /// <summary>
        /// Stored as given; the class does not compute it from ImpuestoBase and ImpuestoPorcentaje
        /// or check it against them.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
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
        
        public event global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            // Copying the delegate means a handler removed on another thread cannot leave a null
            // to invoke.
            global::System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new global::System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}

#pragma warning restore 1591
