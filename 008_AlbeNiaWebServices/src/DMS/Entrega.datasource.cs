/*
 * Defines Entrega, a data contract with one int and six string members that the
 * DataContractSerializer handles through its properties. Each setter stores a new value only when
 * it differs, comparing the int by Equals and strings by reference, and then raises
 * PropertyChanged. Only EntregaTransportadorResFiscal is required; the strings are left out of the
 * output while null.
 */
#pragma warning disable 1591

namespace AlbeNia.WebServices.DMS {
    /// <summary>
    /// Represents a Entrega.
    /// </summary>
    [global::System.SerializableAttribute()]
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.Runtime.Serialization.DataContractAttribute(Name="Entrega", Namespace="http://tempuri.org/")]
    public class Entrega : object, global::System.Runtime.Serialization.IExtensibleDataObject, global::System.ComponentModel.INotifyPropertyChanged {
        
        /// <summary>
        /// Keeps incoming XML elements that match no member so they are written back out; binary
        /// serialization skips it.
        /// </summary>
        [global::System.NonSerializedAttribute()]
        private global::System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        /// <summary>
        /// OptionalField lets binary deserialization accept a stream without this field; the int
        /// field below has no such mark.
        /// </summary>
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EntregaTransportadorRazonSocialField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EntregaTransportadorCodFiscalField;
        
        /// <summary>
        /// A new instance holds 0 here, and because the member is required that 0 is still written.
        /// </summary>
        private int EntregaTransportadorResFiscalField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EntregaTransportadorTipoDocumentoField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EntregaDepartamentoField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EntregaCiudadField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EntregaDireccionField;
        
        /// <summary>
        /// Filled by the serializer while reading; its setter raises no change event.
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
        /// No Order, so this element is emitted first, ahead of the members numbered 1 to 6.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
        public string EntregaTransportadorRazonSocial {
            get {
                return this.EntregaTransportadorRazonSocialField;
            }
            set {
                // A different string instance with equal text still counts as a change and raises
                // the event.
                if ((object.ReferenceEquals(this.EntregaTransportadorRazonSocialField, value) != true)) {
                    this.EntregaTransportadorRazonSocialField = value;
                    this.RaisePropertyChanged("EntregaTransportadorRazonSocial");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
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
        
        /// <summary>
        /// IsRequired makes a read fail with a SerializationException when this element is missing;
        /// a value above 2,147,483,647 cannot be read into the int.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public int EntregaTransportadorResFiscal {
            get {
                return this.EntregaTransportadorResFiscalField;
            }
            set {
                // Assigning the stored number again, say 7 over 7, neither stores nor notifies.
                if ((this.EntregaTransportadorResFiscalField.Equals(value) != true)) {
                    this.EntregaTransportadorResFiscalField = value;
                    this.RaisePropertyChanged("EntregaTransportadorResFiscal");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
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
        
        /// <summary>
        /// Optional strings at Orders 4 to 6 follow in this order and are skipped while null.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=4)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=5)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=6)]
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
        
        /// <summary>
        /// Raised after the field is assigned, so handlers see the new value.
        /// </summary>
        public event global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            // The local copy keeps a handler removed on another thread from leaving a null
            // delegate between the check and the call.
            global::System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new global::System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}

#pragma warning restore 1591
