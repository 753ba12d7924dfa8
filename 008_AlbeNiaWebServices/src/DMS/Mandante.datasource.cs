/*
 * Defines Mandante, a data contract made of strings, one int and three shorts that the
 * DataContractSerializer reads and writes through its properties. Each data-member setter stores a
 * value only when it differs from the current one, comparing numbers by Equals and strings by
 * reference, and then raises PropertyChanged. The int and short members are required, so they are
 * always written and must be present when reading, while the strings are left out of the output
 * while null. MandanteTipoDocumento carries no Order and comes first; the rest follow Orders 1 to
 * 20.
 */
#pragma warning disable 1591

namespace AlbeNia.WebServices.DMS {
    /// <summary>
    /// Represents a Mandante.
    /// </summary>
    [global::System.SerializableAttribute()]
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.Runtime.Serialization.DataContractAttribute(Name="Mandante", Namespace="http://tempuri.org/")]
    public class Mandante : object, global::System.Runtime.Serialization.IExtensibleDataObject, global::System.ComponentModel.INotifyPropertyChanged {
        
        /// <summary>
        /// Keeps incoming XML elements that match no member so they can be written back out; binary
        /// serialization skips it.
        /// </summary>
        [global::System.NonSerializedAttribute()]
        private global::System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        /// <summary>
        /// OptionalField lets binary deserialization accept a stream without this field and leave
        /// it null.
        /// </summary>
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteTipoDocumentoField;
        
        /// <summary>
        /// The int and short fields have no OptionalField mark, so a binary stream lacking one of
        /// them fails to deserialize.
        /// </summary>
        private int MandanteNumeroDocumentoField;
        
        /// <summary>
        /// A short holds -32768 to 32767, so an incoming value such as 40000 cannot be read into
        /// it.
        /// </summary>
        private short MandanteDigitoVerificacionField;
        
        /// <summary>
        /// Every string field from here on is optional for binary deserialization and is skipped on
        /// output while null.
        /// </summary>
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteRazonSocialField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteRazonComercialField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteNombresNaturalField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteApellido1NaturalField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteApellido2NaturalField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteDireccionField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteDepartamentoField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteCiudadField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandantePaisField;
        
        /// <summary>
        /// Required short like MandanteDigitoVerificacion; a new instance holds 0, and that 0 is
        /// written.
        /// </summary>
        private short MandanteTipoPersoneriaField;
        
        /// <summary>
        /// Same range and required rule as MandanteTipoPersoneria.
        /// </summary>
        private short MandanteTipoRegimenField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteTipoObligacionField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteTipoRepresentacionField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteTipoEstablecimientoField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteZonaPostalField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteNumeroContratoField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteDescripcionContratoField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteTipoContratoField;
        
        /// <summary>
        /// Filled by the serializer while reading; Browsable(false) hides it from property grids,
        /// and its setter raises no change event.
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
        /// No Order, so this element is emitted before every member numbered 1 to 20.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
        public string MandanteTipoDocumento {
            get {
                return this.MandanteTipoDocumentoField;
            }
            set {
                // ReferenceEquals compares instances, so a different string object with the same
                // text counts as a change and raises the event.
                if ((object.ReferenceEquals(this.MandanteTipoDocumentoField, value) != true)) {
                    this.MandanteTipoDocumentoField = value;
                    this.RaisePropertyChanged("MandanteTipoDocumento");
                }
            }
        }
        
        /// <summary>
        /// IsRequired makes a read fail when the element is missing. As an int, an incoming
        /// 3000000000 exceeds 2,147,483,647 and fails, and leading zeros are not kept: 0012 reads
        /// as 12 and is written back as 12.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public int MandanteNumeroDocumento {
            get {
                return this.MandanteNumeroDocumentoField;
            }
            set {
                // Assigning the stored number again neither stores nor notifies.
                if ((this.MandanteNumeroDocumentoField.Equals(value) != true)) {
                    this.MandanteNumeroDocumentoField = value;
                    this.RaisePropertyChanged("MandanteNumeroDocumento");
                }
            }
        }
        
        /// <summary>
        /// A short member, so code assigning it needs a short value, not a plain int.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public short MandanteDigitoVerificacion {
            get {
                return this.MandanteDigitoVerificacionField;
            }
            set {
                // Equals on short compares values, so only a different number triggers the event.
                if ((this.MandanteDigitoVerificacionField.Equals(value) != true)) {
                    this.MandanteDigitoVerificacionField = value;
                    this.RaisePropertyChanged("MandanteDigitoVerificacion");
                }
            }
        }
        
        /// <summary>
        /// Orders 3 to 11 are optional strings emitted in this sequence while they are not null.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=4)]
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
        
        /// <summary>
        /// Optional like the strings around it; nothing in this class requires these name members
        /// to be set together with MandanteRazonSocial or instead of it.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=5)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=6)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=7)]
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
        
        /// <summary>
        /// Strings at Orders 8 to 11 follow in sequence, each skipped while null.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=8)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=9)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=10)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=11)]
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
        
        /// <summary>
        /// Required shorts at Orders 12 and 13 sit between optional strings, so they are always
        /// written in that position.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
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
        
        /// <summary>
        /// Another required short; a read fails if this element is missing.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=13)]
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
        
        /// <summary>
        /// Optional strings resume here and run to the end at Order 20.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=14)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=15)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=16)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=17)]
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
        
        /// <summary>
        /// A string, so unlike MandanteNumeroDocumento its text, including any leading zeros, is
        /// kept as given.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=18)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=19)]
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
        
        /// <summary>
        /// Last member at Order 20, skipped while null.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=20)]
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
        
        /// <summary>
        /// Raised by each data-member setter after its field is updated, so a handler that reads
        /// the property sees the new value.
        /// </summary>
        public event global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            // Copying the delegate first means a handler removed on another thread between the
            // null check and the call cannot leave a null to invoke; with no subscribers only the
            // notification is skipped.
            global::System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new global::System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}

#pragma warning restore 1591
