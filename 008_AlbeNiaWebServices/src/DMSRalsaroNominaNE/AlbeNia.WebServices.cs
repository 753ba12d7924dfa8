namespace AlbeNia.WebServices.DMSRalsaroNominaNE {


    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public partial class DMSServiceNominaElectronicaVersion10SoapClient : System.ServiceModel.ClientBase<AlbeNia.WebServices.DMSRalsaroNominaNE.DMSServiceNominaElectronicaVersion10Soap>, AlbeNia.WebServices.DMSRalsaroNominaNE.DMSServiceNominaElectronicaVersion10Soap {
        
        public DMSServiceNominaElectronicaVersion10SoapClient() {
        }
        
        public DMSServiceNominaElectronicaVersion10SoapClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public DMSServiceNominaElectronicaVersion10SoapClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public DMSServiceNominaElectronicaVersion10SoapClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public DMSServiceNominaElectronicaVersion10SoapClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        public string Version() {
            return base.Channel.Version();
        }
        
        public System.Threading.Tasks.Task<string> VersionAsync() {
            return base.Channel.VersionAsync();
        }
        
        public System.Data.DataSet GetDocumentos(string Id_Nit, int ano, int mes) {
            return base.Channel.GetDocumentos(Id_Nit, ano, mes);
        }
        
        public System.Threading.Tasks.Task<System.Data.DataSet> GetDocumentosAsync(string Id_Nit, int ano, int mes) {
            return base.Channel.GetDocumentosAsync(Id_Nit, ano, mes);
        }
        
        public string SetDocumento(string Consecutivo, string nit, int IdEstado, System.DateTime Fecha, string Notas, string Cune) {
            return base.Channel.SetDocumento(Consecutivo, nit, IdEstado, Fecha, Notas, Cune);
        }
        
        public System.Threading.Tasks.Task<string> SetDocumentoAsync(string Consecutivo, string nit, int IdEstado, System.DateTime Fecha, string Notas, string Cune) {
            return base.Channel.SetDocumentoAsync(Consecutivo, nit, IdEstado, Fecha, Notas, Cune);
        }
        
        public object GetDocumentosXmlV8(string Id_Nit, int ano, int mes, int tipo) {
            return base.Channel.GetDocumentosXmlV8(Id_Nit, ano, mes, tipo);
        }
        
        public System.Threading.Tasks.Task<object> GetDocumentosXmlV8Async(string Id_Nit, int ano, int mes, int tipo) {
            return base.Channel.GetDocumentosXmlV8Async(Id_Nit, ano, mes, tipo);
        }
    }
}
namespace AlbeNia.WebServices.DMSCalrifenFE {
    /// <summary>
    /// Clase que representa un Documento, segun la DIAN
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="Documento", Namespace="http://tempuri.org/")]
    public partial class Documento : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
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
    
    /// <summary>
    /// Clase que representa la Cabecera de un documento, segun la DIAN
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="Cabecera", Namespace="http://tempuri.org/")]
    public partial class Cabecera : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string TipoTransaccionField;
        
        private int ClasificacionField;
        
        private int IdDocumentoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string TipoField;
        
        private int NumeroField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MonedaField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string FormaPagoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CodigoMedioPagoField;
        
        private System.DateTime FechaEmisionField;
        
        private System.DateTime FechaVencimientoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string VendedorField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DistribucionDocumentoField;
        
        private int BodegaField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DesBodegaField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string Observaciones01Field;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string Observaciones02Field;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CaberaAdicional1Field;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CaberaAdicional2Field;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string OrdenCompraField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string IncotermsField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private CabeceraAdicional[] CaberaAdicionalesField;
        
        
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
        public string TipoTransaccion {
            get {
                return this.TipoTransaccionField;
            }
            set {
                if ((object.ReferenceEquals(this.TipoTransaccionField, value) != true)) {
                    this.TipoTransaccionField = value;
                    this.RaisePropertyChanged("TipoTransaccion");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public int Clasificacion {
            get {
                return this.ClasificacionField;
            }
            set {
                if ((this.ClasificacionField.Equals(value) != true)) {
                    this.ClasificacionField = value;
                    this.RaisePropertyChanged("Clasificacion");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public int IdDocumento {
            get {
                return this.IdDocumentoField;
            }
            set {
                if ((this.IdDocumentoField.Equals(value) != true)) {
                    this.IdDocumentoField = value;
                    this.RaisePropertyChanged("IdDocumento");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
        public string Tipo {
            get {
                return this.TipoField;
            }
            set {
                if ((object.ReferenceEquals(this.TipoField, value) != true)) {
                    this.TipoField = value;
                    this.RaisePropertyChanged("Tipo");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public int Numero {
            get {
                return this.NumeroField;
            }
            set {
                if ((this.NumeroField.Equals(value) != true)) {
                    this.NumeroField = value;
                    this.RaisePropertyChanged("Numero");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=5)]
        public string Moneda {
            get {
                return this.MonedaField;
            }
            set {
                if ((object.ReferenceEquals(this.MonedaField, value) != true)) {
                    this.MonedaField = value;
                    this.RaisePropertyChanged("Moneda");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=6)]
        public string FormaPago {
            get {
                return this.FormaPagoField;
            }
            set {
                if ((object.ReferenceEquals(this.FormaPagoField, value) != true)) {
                    this.FormaPagoField = value;
                    this.RaisePropertyChanged("FormaPago");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=7)]
        public string CodigoMedioPago {
            get {
                return this.CodigoMedioPagoField;
            }
            set {
                if ((object.ReferenceEquals(this.CodigoMedioPagoField, value) != true)) {
                    this.CodigoMedioPagoField = value;
                    this.RaisePropertyChanged("CodigoMedioPago");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public System.DateTime FechaEmision {
            get {
                return this.FechaEmisionField;
            }
            set {
                if ((this.FechaEmisionField.Equals(value) != true)) {
                    this.FechaEmisionField = value;
                    this.RaisePropertyChanged("FechaEmision");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public System.DateTime FechaVencimiento {
            get {
                return this.FechaVencimientoField;
            }
            set {
                if ((this.FechaVencimientoField.Equals(value) != true)) {
                    this.FechaVencimientoField = value;
                    this.RaisePropertyChanged("FechaVencimiento");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=10)]
        public string Vendedor {
            get {
                return this.VendedorField;
            }
            set {
                if ((object.ReferenceEquals(this.VendedorField, value) != true)) {
                    this.VendedorField = value;
                    this.RaisePropertyChanged("Vendedor");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=11)]
        public string DistribucionDocumento {
            get {
                return this.DistribucionDocumentoField;
            }
            set {
                if ((object.ReferenceEquals(this.DistribucionDocumentoField, value) != true)) {
                    this.DistribucionDocumentoField = value;
                    this.RaisePropertyChanged("DistribucionDocumento");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
        public int Bodega {
            get {
                return this.BodegaField;
            }
            set {
                if ((this.BodegaField.Equals(value) != true)) {
                    this.BodegaField = value;
                    this.RaisePropertyChanged("Bodega");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=13)]
        public string DesBodega {
            get {
                return this.DesBodegaField;
            }
            set {
                if ((object.ReferenceEquals(this.DesBodegaField, value) != true)) {
                    this.DesBodegaField = value;
                    this.RaisePropertyChanged("DesBodega");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=14)]
        public string Observaciones01 {
            get {
                return this.Observaciones01Field;
            }
            set {
                if ((object.ReferenceEquals(this.Observaciones01Field, value) != true)) {
                    this.Observaciones01Field = value;
                    this.RaisePropertyChanged("Observaciones01");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=15)]
        public string Observaciones02 {
            get {
                return this.Observaciones02Field;
            }
            set {
                if ((object.ReferenceEquals(this.Observaciones02Field, value) != true)) {
                    this.Observaciones02Field = value;
                    this.RaisePropertyChanged("Observaciones02");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=16)]
        public string CaberaAdicional1 {
            get {
                return this.CaberaAdicional1Field;
            }
            set {
                if ((object.ReferenceEquals(this.CaberaAdicional1Field, value) != true)) {
                    this.CaberaAdicional1Field = value;
                    this.RaisePropertyChanged("CaberaAdicional1");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=17)]
        public string CaberaAdicional2 {
            get {
                return this.CaberaAdicional2Field;
            }
            set {
                if ((object.ReferenceEquals(this.CaberaAdicional2Field, value) != true)) {
                    this.CaberaAdicional2Field = value;
                    this.RaisePropertyChanged("CaberaAdicional2");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=18)]
        public string OrdenCompra {
            get {
                return this.OrdenCompraField;
            }
            set {
                if ((object.ReferenceEquals(this.OrdenCompraField, value) != true)) {
                    this.OrdenCompraField = value;
                    this.RaisePropertyChanged("OrdenCompra");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=19)]
        public string Incoterms {
            get {
                return this.IncotermsField;
            }
            set {
                if ((object.ReferenceEquals(this.IncotermsField, value) != true)) {
                    this.IncotermsField = value;
                    this.RaisePropertyChanged("Incoterms");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=20)]
        public CabeceraAdicional[] CaberaAdicionales {
            get {
                return this.CaberaAdicionalesField;
            }
            set {
                if ((object.ReferenceEquals(this.CaberaAdicionalesField, value) != true)) {
                    this.CaberaAdicionalesField = value;
                    this.RaisePropertyChanged("CaberaAdicionales");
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
    
    /// <summary>
    /// Clase que representa la Informacion de la empresa emisora del documento, segun la DIAN
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="InformacionEmisor", Namespace="http://tempuri.org/")]
    public partial class InformacionEmisor : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private int EmisorTipoDocumentoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EmisorNumeroDocumentoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EmisorDigitoVerificacionField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EmisorRazonSocialField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EmisorRazonComercialField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EmisorDireccionField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EmisorDepartamentoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EmisorCiudadField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EmisorPaisField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EmisorTipoRegimenField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EmisorCodigoPostalField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EmisorResponsabilidadFiscalField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EmisorRegimenFiscalField;
        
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
        public int EmisorTipoDocumento {
            get {
                return this.EmisorTipoDocumentoField;
            }
            set {
                if ((this.EmisorTipoDocumentoField.Equals(value) != true)) {
                    this.EmisorTipoDocumentoField = value;
                    this.RaisePropertyChanged("EmisorTipoDocumento");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string EmisorNumeroDocumento {
            get {
                return this.EmisorNumeroDocumentoField;
            }
            set {
                if ((object.ReferenceEquals(this.EmisorNumeroDocumentoField, value) != true)) {
                    this.EmisorNumeroDocumentoField = value;
                    this.RaisePropertyChanged("EmisorNumeroDocumento");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
        public string EmisorDigitoVerificacion {
            get {
                return this.EmisorDigitoVerificacionField;
            }
            set {
                if ((object.ReferenceEquals(this.EmisorDigitoVerificacionField, value) != true)) {
                    this.EmisorDigitoVerificacionField = value;
                    this.RaisePropertyChanged("EmisorDigitoVerificacion");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
        public string EmisorRazonSocial {
            get {
                return this.EmisorRazonSocialField;
            }
            set {
                if ((object.ReferenceEquals(this.EmisorRazonSocialField, value) != true)) {
                    this.EmisorRazonSocialField = value;
                    this.RaisePropertyChanged("EmisorRazonSocial");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=4)]
        public string EmisorRazonComercial {
            get {
                return this.EmisorRazonComercialField;
            }
            set {
                if ((object.ReferenceEquals(this.EmisorRazonComercialField, value) != true)) {
                    this.EmisorRazonComercialField = value;
                    this.RaisePropertyChanged("EmisorRazonComercial");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=5)]
        public string EmisorDireccion {
            get {
                return this.EmisorDireccionField;
            }
            set {
                if ((object.ReferenceEquals(this.EmisorDireccionField, value) != true)) {
                    this.EmisorDireccionField = value;
                    this.RaisePropertyChanged("EmisorDireccion");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=6)]
        public string EmisorDepartamento {
            get {
                return this.EmisorDepartamentoField;
            }
            set {
                if ((object.ReferenceEquals(this.EmisorDepartamentoField, value) != true)) {
                    this.EmisorDepartamentoField = value;
                    this.RaisePropertyChanged("EmisorDepartamento");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=7)]
        public string EmisorCiudad {
            get {
                return this.EmisorCiudadField;
            }
            set {
                if ((object.ReferenceEquals(this.EmisorCiudadField, value) != true)) {
                    this.EmisorCiudadField = value;
                    this.RaisePropertyChanged("EmisorCiudad");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=8)]
        public string EmisorPais {
            get {
                return this.EmisorPaisField;
            }
            set {
                if ((object.ReferenceEquals(this.EmisorPaisField, value) != true)) {
                    this.EmisorPaisField = value;
                    this.RaisePropertyChanged("EmisorPais");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=9)]
        public string EmisorTipoRegimen {
            get {
                return this.EmisorTipoRegimenField;
            }
            set {
                if ((object.ReferenceEquals(this.EmisorTipoRegimenField, value) != true)) {
                    this.EmisorTipoRegimenField = value;
                    this.RaisePropertyChanged("EmisorTipoRegimen");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=10)]
        public string EmisorCodigoPostal {
            get {
                return this.EmisorCodigoPostalField;
            }
            set {
                if ((object.ReferenceEquals(this.EmisorCodigoPostalField, value) != true)) {
                    this.EmisorCodigoPostalField = value;
                    this.RaisePropertyChanged("EmisorCodigoPostal");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=11)]
        public string EmisorResponsabilidadFiscal {
            get {
                return this.EmisorResponsabilidadFiscalField;
            }
            set {
                if ((object.ReferenceEquals(this.EmisorResponsabilidadFiscalField, value) != true)) {
                    this.EmisorResponsabilidadFiscalField = value;
                    this.RaisePropertyChanged("EmisorResponsabilidadFiscal");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=12)]
        public string EmisorRegimenFiscal {
            get {
                return this.EmisorRegimenFiscalField;
            }
            set {
                if ((object.ReferenceEquals(this.EmisorRegimenFiscalField, value) != true)) {
                    this.EmisorRegimenFiscalField = value;
                    this.RaisePropertyChanged("EmisorRegimenFiscal");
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
