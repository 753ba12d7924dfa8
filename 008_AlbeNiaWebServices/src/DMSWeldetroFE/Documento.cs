namespace AlbeNia.WebServices.DMSWeldetroFE {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="Documento", Namespace="http://tempuri.org/")]
    public class Documento : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string VersionField;
        
        private int IdField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Cabecera CabeceraField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private InformacionEmisor InformacionEmisorField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private ContactoEmisor ContactoEmisorField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private InformacionCliente InformacionClienteField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private ContactoCliente ContactoClienteField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Detalle[] DetallesField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Impuesto[] ImpuestosField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Total TotalField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Autorizacion AutorizacionField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Doc_Modifica Doc_ModificaField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Cargo[] CargosField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Mandante MandanteField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Entrega EntregaField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Adjunto[] AdjuntosField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ResultadoField;
        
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
        public string Version {
            get {
                return this.VersionField;
            }
            set {
                if ((object.ReferenceEquals(this.VersionField, value) != true)) {
                    this.VersionField = value;
                    this.RaisePropertyChanged("Version");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public int Id {
            get {
                return this.IdField;
            }
            set {
                if ((this.IdField.Equals(value) != true)) {
                    this.IdField = value;
                    this.RaisePropertyChanged("Id");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
        public Cabecera Cabecera {
            get {
                return this.CabeceraField;
            }
            set {
                if ((object.ReferenceEquals(this.CabeceraField, value) != true)) {
                    this.CabeceraField = value;
                    this.RaisePropertyChanged("Cabecera");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
        public InformacionEmisor InformacionEmisor {
            get {
                return this.InformacionEmisorField;
            }
            set {
                if ((object.ReferenceEquals(this.InformacionEmisorField, value) != true)) {
                    this.InformacionEmisorField = value;
                    this.RaisePropertyChanged("InformacionEmisor");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=4)]
        public ContactoEmisor ContactoEmisor {
            get {
                return this.ContactoEmisorField;
            }
            set {
                if ((object.ReferenceEquals(this.ContactoEmisorField, value) != true)) {
                    this.ContactoEmisorField = value;
                    this.RaisePropertyChanged("ContactoEmisor");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=5)]
        public InformacionCliente InformacionCliente {
            get {
                return this.InformacionClienteField;
            }
            set {
                if ((object.ReferenceEquals(this.InformacionClienteField, value) != true)) {
                    this.InformacionClienteField = value;
                    this.RaisePropertyChanged("InformacionCliente");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=6)]
        public ContactoCliente ContactoCliente {
            get {
                return this.ContactoClienteField;
            }
            set {
                if ((object.ReferenceEquals(this.ContactoClienteField, value) != true)) {
                    this.ContactoClienteField = value;
                    this.RaisePropertyChanged("ContactoCliente");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=7)]
        public Detalle[] Detalles {
            get {
                return this.DetallesField;
            }
            set {
                if ((object.ReferenceEquals(this.DetallesField, value) != true)) {
                    this.DetallesField = value;
                    this.RaisePropertyChanged("Detalles");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=8)]
        public Impuesto[] Impuestos {
            get {
                return this.ImpuestosField;
            }
            set {
                if ((object.ReferenceEquals(this.ImpuestosField, value) != true)) {
                    this.ImpuestosField = value;
                    this.RaisePropertyChanged("Impuestos");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=9)]
        public Total Total {
            get {
                return this.TotalField;
            }
            set {
                if ((object.ReferenceEquals(this.TotalField, value) != true)) {
                    this.TotalField = value;
                    this.RaisePropertyChanged("Total");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=10)]
        public Autorizacion Autorizacion {
            get {
                return this.AutorizacionField;
            }
            set {
                if ((object.ReferenceEquals(this.AutorizacionField, value) != true)) {
                    this.AutorizacionField = value;
                    this.RaisePropertyChanged("Autorizacion");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=11)]
        public Doc_Modifica Doc_Modifica {
            get {
                return this.Doc_ModificaField;
            }
            set {
                if ((object.ReferenceEquals(this.Doc_ModificaField, value) != true)) {
                    this.Doc_ModificaField = value;
                    this.RaisePropertyChanged("Doc_Modifica");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=12)]
        public Cargo[] Cargos {
            get {
                return this.CargosField;
            }
            set {
                if ((object.ReferenceEquals(this.CargosField, value) != true)) {
                    this.CargosField = value;
                    this.RaisePropertyChanged("Cargos");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=13)]
        public Mandante Mandante {
            get {
                return this.MandanteField;
            }
            set {
                if ((object.ReferenceEquals(this.MandanteField, value) != true)) {
                    this.MandanteField = value;
                    this.RaisePropertyChanged("Mandante");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=14)]
        public Entrega Entrega {
            get {
                return this.EntregaField;
            }
            set {
                if ((object.ReferenceEquals(this.EntregaField, value) != true)) {
                    this.EntregaField = value;
                    this.RaisePropertyChanged("Entrega");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=15)]
        public Adjunto[] Adjuntos {
            get {
                return this.AdjuntosField;
            }
            set {
                if ((object.ReferenceEquals(this.AdjuntosField, value) != true)) {
                    this.AdjuntosField = value;
                    this.RaisePropertyChanged("Adjuntos");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=16)]
        public string Resultado {
            get {
                return this.ResultadoField;
            }
            set {
                if ((object.ReferenceEquals(this.ResultadoField, value) != true)) {
                    this.ResultadoField = value;
                    this.RaisePropertyChanged("Resultado");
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
