namespace AlbeNia.WebServices.DMSCalrifenFE {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="Doc_Modifica", Namespace="http://tempuri.org/")]
    public class Doc_Modifica : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string Doc_Modifica_PrefijoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string Doc_Modifica_NumeroAutorizacionField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string Doc_Modifica_TipoField;
        
        private int Doc_Modifica_NumeroField;
        
        private System.DateTime Doc_Modifica_FechaField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string Doc_Modifica_ConceptoField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string Doc_Modifica_CufeField;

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
        public string Doc_Modifica_Prefijo {
            get {
                return this.Doc_Modifica_PrefijoField;
            }
            set {
                if ((object.ReferenceEquals(this.Doc_Modifica_PrefijoField, value) != true)) {
                    this.Doc_Modifica_PrefijoField = value;
                    this.RaisePropertyChanged("Doc_Modifica_Prefijo");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public int Doc_Modifica_Numero {
            get {
                return this.Doc_Modifica_NumeroField;
            }
            set {
                if ((this.Doc_Modifica_NumeroField.Equals(value) != true)) {
                    this.Doc_Modifica_NumeroField = value;
                    this.RaisePropertyChanged("Doc_Modifica_Numero");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public System.DateTime Doc_Modifica_Fecha {
            get {
                return this.Doc_Modifica_FechaField;
            }
            set {
                if ((this.Doc_Modifica_FechaField.Equals(value) != true)) {
                    this.Doc_Modifica_FechaField = value;
                    this.RaisePropertyChanged("Doc_Modifica_Fecha");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=5)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=6)]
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
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;


        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
