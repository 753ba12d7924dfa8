/*
 * Defines four data-contract classes that DataContractSerializer maps to and from XML elements in
 * the namespace named on each contract. They hold values only and do no calculation. Each
 * data-member setter stores a value only when it differs from the current one, then raises
 * PropertyChanged through its class's own RaisePropertyChanged, so listeners hear only real
 * changes. Strings and arrays are compared by reference and value types by Equals. Elements that
 * arrive but match no member are kept in ExtensionData and written back on the next serialization,
 * so a read, modify and send round trip keeps them. Detalle is the only class that nests other
 * contracts, through its DetalleImpuesto and DetalleAdicional arrays.
 */
namespace AlbeNia.WebServices.ElroVan
{
    /// <summary>
    /// Contract with seven members: Doc_Modifica_Prefijo has no Order and is written first,
    /// followed by Order 1 to 6. Doc_Modifica_Numero and Doc_Modifica_Fecha are IsRequired value
    /// types, so incoming XML without either element fails deserialization. The five strings may be
    /// absent, and they are left out on output when null.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.SerializableAttribute()]
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.Runtime.Serialization.DataContractAttribute(Name="Doc_Modifica", Namespace="http://tempuri.org/")]
    public class Doc_Modifica : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        /// <summary>
        /// Receives elements the serializer read but could not map to a member. NonSerialized keeps
        /// this field out of the Serializable-based formatters, which work on plain fields.
        /// DataContractSerializer still fills and writes it through the ExtensionData property.
        /// </summary>
        [global::System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        /// <summary>
        /// OptionalField matters only to the Serializable-based formatters: a stream without this
        /// field still deserializes and leaves it null. The DataContract rules for the same value
        /// sit on the property.
        /// </summary>
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string Doc_Modifica_PrefijoField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string Doc_Modifica_NumeroAutorizacionField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string Doc_Modifica_TipoField;
        
        /// <summary>
        /// Value-type fields carry no OptionalField, so the Serializable-based formatters expect
        /// them in the stream. If never assigned, this field is 0, and that 0 is what gets sent
        /// because IsRequired members are always written.
        /// </summary>
        private int Doc_Modifica_NumeroField;
        
        /// <summary>
        /// Starts as DateTime.MinValue. The property is IsRequired and emits defaults, so an unset
        /// date is still sent, carrying that minimum value.
        /// </summary>
        private System.DateTime Doc_Modifica_FechaField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string Doc_Modifica_ConceptoField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string Doc_Modifica_CufeField;

        /// <summary>
        /// The IExtensibleDataObject hook: DataContractSerializer stores unrecognised elements here
        /// on read and writes them out again on write. Browsable(false) hides it from property
        /// grids. Unlike the data members, this setter raises no PropertyChanged, so replacing
        /// extension data is invisible to listeners.
        /// </summary>
        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        /// <summary>
        /// With no Order, this member is placed before every ordered member. EmitDefaultValue=false
        /// omits the element when the value is null. An empty string is not the default and is
        /// still written as an empty element.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
        public string Doc_Modifica_Prefijo {
            get {
                return this.Doc_Modifica_PrefijoField;
            }
            set {
                // Strings are compared by reference, not by content. Assigning a different string
                // object with the same text, such as one built by concatenation, still stores it
                // and raises PropertyChanged. Assigning the same instance, or null over null, does
                // nothing.
                if ((object.ReferenceEquals(this.Doc_Modifica_PrefijoField, value) != true)) {
                    this.Doc_Modifica_PrefijoField = value;
                    this.RaisePropertyChanged("Doc_Modifica_Prefijo");
                }
            }
        }
        
        /// <summary>
        /// Order values fix the element sequence on the wire. On read, DataContractSerializer
        /// matches elements in this sequence, so renumbering members changes what a peer must send,
        /// and an element that arrives out of sequence is not matched to its member.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string Doc_Modifica_NumeroAutorizacion {
            get {
                return this.Doc_Modifica_NumeroAutorizacionField;
            }
            set {
                if ((object.ReferenceEquals(this.Doc_Modifica_NumeroAutorizacionField, value) != true)) {
                    this.Doc_Modifica_NumeroAutorizacionField = value;
                    this.RaisePropertyChanged("Doc_Modifica_NumeroAutorizacion");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
        public string Doc_Modifica_Tipo {
            get {
                return this.Doc_Modifica_TipoField;
            }
            set {
                if ((object.ReferenceEquals(this.Doc_Modifica_TipoField, value) != true)) {
                    this.Doc_Modifica_TipoField = value;
                    this.RaisePropertyChanged("Doc_Modifica_Tipo");
                }
            }
        }
        
        /// <summary>
        /// IsRequired with the default EmitDefaultValue means the number is always written, even
        /// when it is 0. Its absence in incoming XML fails deserialization. As an int it holds only
        /// -2147483648 to 2147483647.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public int Doc_Modifica_Numero {
            get {
                return this.Doc_Modifica_NumeroField;
            }
            set {
                // Value types compare with Equals, so assigning the number already stored, for
                // example 5 over 5, raises no event and changes nothing.
                if ((this.Doc_Modifica_NumeroField.Equals(value) != true)) {
                    this.Doc_Modifica_NumeroField = value;
                    this.RaisePropertyChanged("Doc_Modifica_Numero");
                }
            }
        }
        
        /// <summary>
        /// Always written. The serializer puts the DateTime Kind into the XML text, so the same
        /// ticks appear with a Z suffix for Utc, with an offset for Local, and with neither for
        /// Unspecified.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public System.DateTime Doc_Modifica_Fecha {
            get {
                return this.Doc_Modifica_FechaField;
            }
            set {
                // DateTime.Equals compares ticks only and ignores Kind. Assigning a value with the
                // same ticks but a different Kind therefore counts as no change: the old Kind
                // stays stored, and it is the old Kind that gets serialized.
                if ((this.Doc_Modifica_FechaField.Equals(value) != true)) {
                    this.Doc_Modifica_FechaField = value;
                    this.RaisePropertyChanged("Doc_Modifica_Fecha");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=5)]
        public string Doc_Modifica_Concepto {
            get {
                return this.Doc_Modifica_ConceptoField;
            }
            set {
                if ((object.ReferenceEquals(this.Doc_Modifica_ConceptoField, value) != true)) {
                    this.Doc_Modifica_ConceptoField = value;
                    this.RaisePropertyChanged("Doc_Modifica_Concepto");
                }
            }
        }
        
        /// <summary>
        /// Doc_Modifica_Cufe is the last member at Order 6. Like the other strings it is optional
        /// and is left out when null.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=6)]
        public string Doc_Modifica_Cufe {
            get {
                return this.Doc_Modifica_CufeField;
            }
            set {
                if ((object.ReferenceEquals(this.Doc_Modifica_CufeField, value) != true)) {
                    this.Doc_Modifica_CufeField = value;
                    this.RaisePropertyChanged("Doc_Modifica_Cufe");
                }
            }
        }
        
        /// <summary>
        /// Raised only from the data-member setters, each passing its property name as a string
        /// literal. A renamed property whose literal is not updated leaves listeners watching the
        /// old name.
        /// </summary>
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        /// <summary>
        /// Copies the delegate to a local before testing it, so a handler removed on another thread
        /// between the check and the call cannot cause a null invocation. Handlers run
        /// synchronously on the setter's thread. A throwing handler propagates out of the setter
        /// after the field has already been updated.
        /// </summary>
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}

namespace AlbeNia.WebServices.ElroVan
{
    /// <summary>
    /// Contract with 21 members: MandanteTipoDocumento has no Order and is written first, then
    /// Order 1 to 20. Four value types are IsRequired and always emitted: MandanteNumeroDocumento,
    /// MandanteDigitoVerificacion, MandanteTipoPersoneria and MandanteTipoRegimen. The other
    /// seventeen members are strings, left out when null.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.SerializableAttribute()]
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.Runtime.Serialization.DataContractAttribute(Name="Mandante", Namespace="http://tempuri.org/")]
    public class Mandante : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [global::System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MandanteTipoDocumentoField;
        
        /// <summary>
        /// Held as an int, so leading zeros are lost, for example 00123 is stored and sent as 123.
        /// Values above 2147483647 cannot be stored. The document type beside it is a free string.
        /// </summary>
        private int MandanteNumeroDocumentoField;
        
        /// <summary>
        /// A short with no range check: any value from -32768 to 32767 is accepted and sent as is.
        /// Nothing in this class computes it or checks it against MandanteNumeroDocumento.
        /// </summary>
        private short MandanteDigitoVerificacionField;
        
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
        /// MandanteTipoPersoneria and MandanteTipoRegimen are plain numbers. This class gives no
        /// meaning to their codes and sends 0 for any that were never set.
        /// </summary>
        private short MandanteTipoPersoneriaField;
        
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

        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        /// <summary>
        /// The only Mandante member without Order, so it is serialized first. A null value omits
        /// the element entirely.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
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
        
        /// <summary>
        /// Incoming XML must contain this element or deserialization fails. An outgoing instance
        /// whose number was never assigned sends 0.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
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
        
        /// <summary>
        /// MandanteRazonSocial and MandanteRazonComercial at Order 3 to 4, and
        /// MandanteNombresNatural, MandanteApellido1Natural and MandanteApellido2Natural at Order 5
        /// to 7, are all independent optional strings. The class does not demand either group and
        /// does not stop both from being filled.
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
        /// MandanteDireccion through MandantePais (Order 8 to 11) are free strings. No code list or
        /// length is enforced here, so whatever the caller sets is sent unchanged.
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
        /// IsRequired on both short codes means a message lacking either one fails to deserialize
        /// instead of yielding 0.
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
        /// MandanteTipoObligacion through MandanteZonaPostal (Order 14 to 17) are strings even
        /// where they hold codes. Unlike the short codes above, they may be absent, and they are
        /// omitted when null.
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
        /// Unlike MandanteNumeroDocumento, this is a string, so leading zeros and non-digit
        /// characters survive the round trip.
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
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        /// <summary>
        /// Each class declares its own event and raiser because the classes share no base type
        /// besides object. Any change to this pattern must be repeated in every class.
        /// </summary>
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}

namespace AlbeNia.WebServices.ElroVan
{
    /// <summary>
    /// Contract with seven members: EntregaTransportadorRazonSocial has no Order and is written
    /// first, then Order 1 to 6. Only EntregaTransportadorResFiscal is a value type marked
    /// IsRequired. An instance whose strings are all null therefore serializes to an element
    /// holding just that one child, as 0 if it was never set.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.SerializableAttribute()]
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.Runtime.Serialization.DataContractAttribute(Name="Entrega", Namespace="http://tempuri.org/")]
    public class Entrega : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [global::System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EntregaTransportadorRazonSocialField;
        
        /// <summary>
        /// EntregaTransportadorCodFiscal is a string, while EntregaTransportadorResFiscal below is
        /// an int. The two are stored and checked independently; nothing here links them.
        /// </summary>
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EntregaTransportadorCodFiscalField;
        
        /// <summary>
        /// As an int, a code written with leading zeros such as 0042 is stored and sent as 42.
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

        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        /// <summary>
        /// Has no Order, so it comes before all the numbered Entrega members.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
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
        /// Required on receipt, and always present on output even at its default 0.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public int EntregaTransportadorResFiscal {
            get {
                return this.EntregaTransportadorResFiscalField;
            }
            set {
                // Assigning the same int again is not a change and raises nothing.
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
        /// EntregaDepartamento, EntregaCiudad and EntregaDireccion at Order 4 to 6 follow the four
        /// transportador members. Each is emitted only when it is not null.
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
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}

namespace AlbeNia.WebServices.ElroVan
{
    /// <summary>
    /// The largest contract, with 22 members: DetalleConsecutivo and DetallePedido have no Order,
    /// and the rest run from Order 2 to 21. Ten value types (two ints and eight decimals) are
    /// IsRequired, ten strings are optional, and two arrays nest other contracts. The class holds
    /// amounts but does no arithmetic. DetalleValorBruto, DetalleValorNeto and
    /// DetalleValorDescuento are stored exactly as assigned, so the code that fills the object must
    /// keep them consistent with DetalleCantidad, DetallePrecioUnitario and
    /// DetallePorcentajeDescuento.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.SerializableAttribute()]
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.Runtime.Serialization.DataContractAttribute(Name="Detalle", Namespace="http://tempuri.org/")]
    public class Detalle : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [global::System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        /// <summary>
        /// DetalleConsecutivoField and DetallePedidoField are ints that start at 0. They are sent
        /// as 0 whenever a caller leaves them unset.
        /// </summary>
        private int DetalleConsecutivoField;
        
        private int DetallePedidoField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DetalleCodigoField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DetalleNombreField;
        
        /// <summary>
        /// A decimal keeps the scale it was given. The setter explains why a later equal value with
        /// a different scale does not replace it.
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
        /// Arrays are held by reference, since the setter stores the caller's array itself. Edits
        /// made to its elements later through either reference show up here without any
        /// PropertyChanged.
        /// </summary>
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private AlbeNia.WebServices.ElroVan.DetalleImpuesto[] DetalleImpuestosField;
        
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private AlbeNia.WebServices.ElroVan.DetalleAdicional[] DetalleAdicionalesField;

        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        /// <summary>
        /// DetalleConsecutivo and DetallePedido both lack Order. The serializer writes unordered
        /// members first, in alphabetical order, so DetalleConsecutivo comes before DetallePedido,
        /// and both come before Order 2. No member uses Order 1.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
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
        /// Required decimals are always written, so a quantity of 0 still appears in the XML. Its
        /// absence on receipt fails deserialization.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public decimal DetalleCantidad {
            get {
                return this.DetalleCantidadField;
            }
            set {
                // decimal.Equals compares the numeric value, not the scale. With 1.0 stored,
                // assigning 1.00 counts as no change, so the field keeps 1.0 with its original
                // scale and no event fires.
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
        /// Stored as assigned and never derived. For example, DetalleCantidad 3 and
        /// DetallePrecioUnitario 10 do not make this 30; it stays 0 until it is set.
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
        /// No range check is made: negative values, values over 100, and a fraction such as 0.15
        /// versus 15 are all stored as given. The class does not fix which scale a percentage uses.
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
        /// Required and always written, even when 0. This class defines no unit for it.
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
        /// Handled the same unchecked way as DetallePorcentajeDescuento: any decimal is accepted
        /// and sent.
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
        
        /// <summary>
        /// DetalleAdicional1 and DetalleAdicional2 are plain optional strings, separate from the
        /// DetalleAdicionales array at Order 21. Setting one does not touch the other.
        /// </summary>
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
        /// EmitDefaultValue=false omits the element when the array is null. An empty array is not
        /// null and is written as an empty collection element, so the receiver can tell null from
        /// zero length.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=20)]
        public AlbeNia.WebServices.ElroVan.DetalleImpuesto[] DetalleImpuestos {
            get {
                return this.DetalleImpuestosField;
            }
            set {
                // Only a different array instance counts as a change. Modifying elements of the
                // stored array raises nothing; assign a new array to notify listeners.
                if ((object.ReferenceEquals(this.DetalleImpuestosField, value) != true)) {
                    this.DetalleImpuestosField = value;
                    this.RaisePropertyChanged("DetalleImpuestos");
                }
            }
        }
        
        /// <summary>
        /// The last member, at Order 21. It follows the same null, empty-array and
        /// reference-comparison rules as DetalleImpuestos.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=21)]
        public AlbeNia.WebServices.ElroVan.DetalleAdicional[] DetalleAdicionales {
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
        
        /// <summary>
        /// Called after the field is updated, so a handler that reads the property sees the new
        /// value.
        /// </summary>
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
