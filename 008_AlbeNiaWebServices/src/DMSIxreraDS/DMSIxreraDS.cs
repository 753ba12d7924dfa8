#pragma warning disable 1591

namespace AlbeNia.WebServices.DMSIxreraDS {
    
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public class Cargo : object, System.ComponentModel.INotifyPropertyChanged {
        
        private string cargoTipoField;
        
        private string cargoCodigoField;
        
        private decimal cargoBaseField;
        
        private decimal cargoPorcentajeField;
        
        private decimal cargoValorField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string CargoTipo {
            get {
                return this.cargoTipoField;
            }
            set {
                this.cargoTipoField = value;
                this.RaisePropertyChanged("CargoTipo");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string CargoCodigo {
            get {
                return this.cargoCodigoField;
            }
            set {
                this.cargoCodigoField = value;
                this.RaisePropertyChanged("CargoCodigo");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public decimal CargoBase {
            get {
                return this.cargoBaseField;
            }
            set {
                this.cargoBaseField = value;
                this.RaisePropertyChanged("CargoBase");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public decimal CargoPorcentaje {
            get {
                return this.cargoPorcentajeField;
            }
            set {
                this.cargoPorcentajeField = value;
                this.RaisePropertyChanged("CargoPorcentaje");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public decimal CargoValor {
            get {
                return this.cargoValorField;
            }
            set {
                this.cargoValorField = value;
                this.RaisePropertyChanged("CargoValor");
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
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public class MediosPago : object, System.ComponentModel.INotifyPropertyChanged {
        
        private string codigoFormaPagoField;
        
        private string descripcionFormaPagoField;
        
        private string codigoMedioPagoField;
        
        private string descripcionMedioPagoField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string CodigoFormaPago {
            get {
                return this.codigoFormaPagoField;
            }
            set {
                this.codigoFormaPagoField = value;
                this.RaisePropertyChanged("CodigoFormaPago");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string DescripcionFormaPago {
            get {
                return this.descripcionFormaPagoField;
            }
            set {
                this.descripcionFormaPagoField = value;
                this.RaisePropertyChanged("DescripcionFormaPago");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public string CodigoMedioPago {
            get {
                return this.codigoMedioPagoField;
            }
            set {
                this.codigoMedioPagoField = value;
                this.RaisePropertyChanged("CodigoMedioPago");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public string DescripcionMedioPago {
            get {
                return this.descripcionMedioPagoField;
            }
            set {
                this.descripcionMedioPagoField = value;
                this.RaisePropertyChanged("DescripcionMedioPago");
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
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public class Doc_Modifica : object, System.ComponentModel.INotifyPropertyChanged {
        
        private string doc_Modifica_PrefijoField;
        
        private string doc_Modifica_NumeroAutorizacionField;
        
        private string doc_Modifica_TipoField;
        
        private int doc_Modifica_NumeroField;
        
        private System.DateTime doc_Modifica_FechaField;
        
        private string doc_Modifica_ConceptoField;
        
        private string doc_Modifica_CufeField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string Doc_Modifica_Prefijo {
            get {
                return this.doc_Modifica_PrefijoField;
            }
            set {
                this.doc_Modifica_PrefijoField = value;
                this.RaisePropertyChanged("Doc_Modifica_Prefijo");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string Doc_Modifica_NumeroAutorizacion {
            get {
                return this.doc_Modifica_NumeroAutorizacionField;
            }
            set {
                this.doc_Modifica_NumeroAutorizacionField = value;
                this.RaisePropertyChanged("Doc_Modifica_NumeroAutorizacion");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public string Doc_Modifica_Tipo {
            get {
                return this.doc_Modifica_TipoField;
            }
            set {
                this.doc_Modifica_TipoField = value;
                this.RaisePropertyChanged("Doc_Modifica_Tipo");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public int Doc_Modifica_Numero {
            get {
                return this.doc_Modifica_NumeroField;
            }
            set {
                this.doc_Modifica_NumeroField = value;
                this.RaisePropertyChanged("Doc_Modifica_Numero");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public System.DateTime Doc_Modifica_Fecha {
            get {
                return this.doc_Modifica_FechaField;
            }
            set {
                this.doc_Modifica_FechaField = value;
                this.RaisePropertyChanged("Doc_Modifica_Fecha");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public string Doc_Modifica_Concepto {
            get {
                return this.doc_Modifica_ConceptoField;
            }
            set {
                this.doc_Modifica_ConceptoField = value;
                this.RaisePropertyChanged("Doc_Modifica_Concepto");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=6)]
        public string Doc_Modifica_Cufe {
            get {
                return this.doc_Modifica_CufeField;
            }
            set {
                this.doc_Modifica_CufeField = value;
                this.RaisePropertyChanged("Doc_Modifica_Cufe");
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
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public class Autorizacion : object, System.ComponentModel.INotifyPropertyChanged {
        
        private string numeroAutorizacionField;
        
        private System.DateTime fechaInicialField;
        
        private System.DateTime fechaFinalField;
        
        private string prefijoField;
        
        private string numeroInicialField;
        
        private string numeroFInalField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string NumeroAutorizacion {
            get {
                return this.numeroAutorizacionField;
            }
            set {
                this.numeroAutorizacionField = value;
                this.RaisePropertyChanged("NumeroAutorizacion");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public System.DateTime FechaInicial {
            get {
                return this.fechaInicialField;
            }
            set {
                this.fechaInicialField = value;
                this.RaisePropertyChanged("FechaInicial");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public System.DateTime FechaFinal {
            get {
                return this.fechaFinalField;
            }
            set {
                this.fechaFinalField = value;
                this.RaisePropertyChanged("FechaFinal");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public string Prefijo {
            get {
                return this.prefijoField;
            }
            set {
                this.prefijoField = value;
                this.RaisePropertyChanged("Prefijo");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public string NumeroInicial {
            get {
                return this.numeroInicialField;
            }
            set {
                this.numeroInicialField = value;
                this.RaisePropertyChanged("NumeroInicial");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public string NumeroFInal {
            get {
                return this.numeroFInalField;
            }
            set {
                this.numeroFInalField = value;
                this.RaisePropertyChanged("NumeroFInal");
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
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public class Total : object, System.ComponentModel.INotifyPropertyChanged {
        
        private decimal totalBrutoField;
        
        private decimal totalDescuentosField;
        
        private decimal totalBaseField;
        
        private decimal totalIvaField;
        
        private decimal totalRetencionFuenteField;
        
        private decimal totalRetencionIcaField;
        
        private decimal totalImpoconsumoField;
        
        private decimal totalRetencionIvaField;
        
        private decimal totalGeneralField;
        
        private decimal totalManoObraField;
        
        private decimal totalRepuestosField;
        
        private decimal totalTrabajosExternosField;
        
        private decimal totalVentaGravadaField;
        
        private decimal totalValorAnticipoField;
        
        private System.DateTime totalFechaAnticipoField;
        
        private int totalLineasField;
        
        private int totalAdjuntosField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public decimal TotalBruto {
            get {
                return this.totalBrutoField;
            }
            set {
                this.totalBrutoField = value;
                this.RaisePropertyChanged("TotalBruto");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public decimal TotalDescuentos {
            get {
                return this.totalDescuentosField;
            }
            set {
                this.totalDescuentosField = value;
                this.RaisePropertyChanged("TotalDescuentos");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public decimal TotalBase {
            get {
                return this.totalBaseField;
            }
            set {
                this.totalBaseField = value;
                this.RaisePropertyChanged("TotalBase");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public decimal TotalIva {
            get {
                return this.totalIvaField;
            }
            set {
                this.totalIvaField = value;
                this.RaisePropertyChanged("TotalIva");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public decimal TotalRetencionFuente {
            get {
                return this.totalRetencionFuenteField;
            }
            set {
                this.totalRetencionFuenteField = value;
                this.RaisePropertyChanged("TotalRetencionFuente");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public decimal TotalRetencionIca {
            get {
                return this.totalRetencionIcaField;
            }
            set {
                this.totalRetencionIcaField = value;
                this.RaisePropertyChanged("TotalRetencionIca");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=6)]
        public decimal TotalImpoconsumo {
            get {
                return this.totalImpoconsumoField;
            }
            set {
                this.totalImpoconsumoField = value;
                this.RaisePropertyChanged("TotalImpoconsumo");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=7)]
        public decimal TotalRetencionIva {
            get {
                return this.totalRetencionIvaField;
            }
            set {
                this.totalRetencionIvaField = value;
                this.RaisePropertyChanged("TotalRetencionIva");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=8)]
        public decimal TotalGeneral {
            get {
                return this.totalGeneralField;
            }
            set {
                this.totalGeneralField = value;
                this.RaisePropertyChanged("TotalGeneral");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=9)]
        public decimal TotalManoObra {
            get {
                return this.totalManoObraField;
            }
            set {
                this.totalManoObraField = value;
                this.RaisePropertyChanged("TotalManoObra");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=10)]
        public decimal TotalRepuestos {
            get {
                return this.totalRepuestosField;
            }
            set {
                this.totalRepuestosField = value;
                this.RaisePropertyChanged("TotalRepuestos");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=11)]
        public decimal TotalTrabajosExternos {
            get {
                return this.totalTrabajosExternosField;
            }
            set {
                this.totalTrabajosExternosField = value;
                this.RaisePropertyChanged("TotalTrabajosExternos");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=12)]
        public decimal TotalVentaGravada {
            get {
                return this.totalVentaGravadaField;
            }
            set {
                this.totalVentaGravadaField = value;
                this.RaisePropertyChanged("TotalVentaGravada");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=13)]
        public decimal TotalValorAnticipo {
            get {
                return this.totalValorAnticipoField;
            }
            set {
                this.totalValorAnticipoField = value;
                this.RaisePropertyChanged("TotalValorAnticipo");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=14)]
        public System.DateTime TotalFechaAnticipo {
            get {
                return this.totalFechaAnticipoField;
            }
            set {
                this.totalFechaAnticipoField = value;
                this.RaisePropertyChanged("TotalFechaAnticipo");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=15)]
        public int TotalLineas {
            get {
                return this.totalLineasField;
            }
            set {
                this.totalLineasField = value;
                this.RaisePropertyChanged("TotalLineas");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=16)]
        public int TotalAdjuntos {
            get {
                return this.totalAdjuntosField;
            }
            set {
                this.totalAdjuntosField = value;
                this.RaisePropertyChanged("TotalAdjuntos");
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
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public class Impuesto : object, System.ComponentModel.INotifyPropertyChanged {
        
        private string impuestoCodigoField;
        
        private string impuestoDescripcionField;
        
        private decimal impuestoBaseField;
        
        private decimal impuestoPorcentajeField;
        
        private decimal impuestoValorField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string ImpuestoCodigo {
            get {
                return this.impuestoCodigoField;
            }
            set {
                this.impuestoCodigoField = value;
                this.RaisePropertyChanged("ImpuestoCodigo");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string ImpuestoDescripcion {
            get {
                return this.impuestoDescripcionField;
            }
            set {
                this.impuestoDescripcionField = value;
                this.RaisePropertyChanged("ImpuestoDescripcion");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public decimal ImpuestoBase {
            get {
                return this.impuestoBaseField;
            }
            set {
                this.impuestoBaseField = value;
                this.RaisePropertyChanged("ImpuestoBase");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public decimal ImpuestoPorcentaje {
            get {
                return this.impuestoPorcentajeField;
            }
            set {
                this.impuestoPorcentajeField = value;
                this.RaisePropertyChanged("ImpuestoPorcentaje");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public decimal ImpuestoValor {
            get {
                return this.impuestoValorField;
            }
            set {
                this.impuestoValorField = value;
                this.RaisePropertyChanged("ImpuestoValor");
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
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public class DetalleObsequio : object, System.ComponentModel.INotifyPropertyChanged {
        
        private decimal detalleObsequioPrecioReferenciaField;
        
        private string detalleObsequioTipoPrecioReferenciaField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public decimal DetalleObsequioPrecioReferencia {
            get {
                return this.detalleObsequioPrecioReferenciaField;
            }
            set {
                this.detalleObsequioPrecioReferenciaField = value;
                this.RaisePropertyChanged("DetalleObsequioPrecioReferencia");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string DetalleObsequioTipoPrecioReferencia {
            get {
                return this.detalleObsequioTipoPrecioReferenciaField;
            }
            set {
                this.detalleObsequioTipoPrecioReferenciaField = value;
                this.RaisePropertyChanged("DetalleObsequioTipoPrecioReferencia");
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
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public class DetalleAdicional : object, System.ComponentModel.INotifyPropertyChanged {
        
        private string valorField;
        
        private string campoField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string Valor {
            get {
                return this.valorField;
            }
            set {
                this.valorField = value;
                this.RaisePropertyChanged("Valor");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string Campo {
            get {
                return this.campoField;
            }
            set {
                this.campoField = value;
                this.RaisePropertyChanged("Campo");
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
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public class DetalleImpuesto : object, System.ComponentModel.INotifyPropertyChanged {
        
        private string detalleCodigoImpuestoField;
        
        private string detalleDescripcionImpuestoField;
        
        private decimal detalleBaseImpuestoField;
        
        private decimal detallePorcentajeImpuestoField;
        
        private decimal detalleValorImpuestoField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string DetalleCodigoImpuesto {
            get {
                return this.detalleCodigoImpuestoField;
            }
            set {
                this.detalleCodigoImpuestoField = value;
                this.RaisePropertyChanged("DetalleCodigoImpuesto");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string DetalleDescripcionImpuesto {
            get {
                return this.detalleDescripcionImpuestoField;
            }
            set {
                this.detalleDescripcionImpuestoField = value;
                this.RaisePropertyChanged("DetalleDescripcionImpuesto");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public decimal DetalleBaseImpuesto {
            get {
                return this.detalleBaseImpuestoField;
            }
            set {
                this.detalleBaseImpuestoField = value;
                this.RaisePropertyChanged("DetalleBaseImpuesto");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public decimal DetallePorcentajeImpuesto {
            get {
                return this.detallePorcentajeImpuestoField;
            }
            set {
                this.detallePorcentajeImpuestoField = value;
                this.RaisePropertyChanged("DetallePorcentajeImpuesto");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public decimal DetalleValorImpuesto {
            get {
                return this.detalleValorImpuestoField;
            }
            set {
                this.detalleValorImpuestoField = value;
                this.RaisePropertyChanged("DetalleValorImpuesto");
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
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public class Detalle : object, System.ComponentModel.INotifyPropertyChanged {
        
        private int detalleConsecutivoField;
        
        private int detallePedidoField;
        
        private string detalleCodigoField;
        
        private string detalleNombreField;
        
        private decimal detalleCantidadField;
        
        private string detalleUnidadMedidaField;
        
        private decimal detallePrecioUnitarioField;
        
        private decimal detalleValorBrutoField;
        
        private decimal detalleValorNetoField;
        
        private decimal detallePorcentajeDescuentoField;
        
        private decimal detalleValorDescuentoField;
        
        private string detalleClaseTrabajoField;
        
        private decimal detalleTiempoField;
        
        private string detalleClaseOperacionField;
        
        private string detalleCodOperarioField;
        
        private string detalleNombreOperarioField;
        
        private decimal detallePorcenApliDeducibleField;
        
        private string detalleAdicional1Field;
        
        private string detalleAdicional2Field;
        
        private string detalleCodigoEstandarField;
        
        private DetalleImpuesto[] detalleImpuestosField;
        
        private DetalleAdicional[] detalleAdicionalesField;
        
        private DetalleObsequio[] detalleObsequioField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public int DetalleConsecutivo {
            get {
                return this.detalleConsecutivoField;
            }
            set {
                this.detalleConsecutivoField = value;
                this.RaisePropertyChanged("DetalleConsecutivo");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public int DetallePedido {
            get {
                return this.detallePedidoField;
            }
            set {
                this.detallePedidoField = value;
                this.RaisePropertyChanged("DetallePedido");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public string DetalleCodigo {
            get {
                return this.detalleCodigoField;
            }
            set {
                this.detalleCodigoField = value;
                this.RaisePropertyChanged("DetalleCodigo");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public string DetalleNombre {
            get {
                return this.detalleNombreField;
            }
            set {
                this.detalleNombreField = value;
                this.RaisePropertyChanged("DetalleNombre");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public decimal DetalleCantidad {
            get {
                return this.detalleCantidadField;
            }
            set {
                this.detalleCantidadField = value;
                this.RaisePropertyChanged("DetalleCantidad");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public string DetalleUnidadMedida {
            get {
                return this.detalleUnidadMedidaField;
            }
            set {
                this.detalleUnidadMedidaField = value;
                this.RaisePropertyChanged("DetalleUnidadMedida");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=6)]
        public decimal DetallePrecioUnitario {
            get {
                return this.detallePrecioUnitarioField;
            }
            set {
                this.detallePrecioUnitarioField = value;
                this.RaisePropertyChanged("DetallePrecioUnitario");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=7)]
        public decimal DetalleValorBruto {
            get {
                return this.detalleValorBrutoField;
            }
            set {
                this.detalleValorBrutoField = value;
                this.RaisePropertyChanged("DetalleValorBruto");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=8)]
        public decimal DetalleValorNeto {
            get {
                return this.detalleValorNetoField;
            }
            set {
                this.detalleValorNetoField = value;
                this.RaisePropertyChanged("DetalleValorNeto");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=9)]
        public decimal DetallePorcentajeDescuento {
            get {
                return this.detallePorcentajeDescuentoField;
            }
            set {
                this.detallePorcentajeDescuentoField = value;
                this.RaisePropertyChanged("DetallePorcentajeDescuento");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=10)]
        public decimal DetalleValorDescuento {
            get {
                return this.detalleValorDescuentoField;
            }
            set {
                this.detalleValorDescuentoField = value;
                this.RaisePropertyChanged("DetalleValorDescuento");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=11)]
        public string DetalleClaseTrabajo {
            get {
                return this.detalleClaseTrabajoField;
            }
            set {
                this.detalleClaseTrabajoField = value;
                this.RaisePropertyChanged("DetalleClaseTrabajo");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=12)]
        public decimal DetalleTiempo {
            get {
                return this.detalleTiempoField;
            }
            set {
                this.detalleTiempoField = value;
                this.RaisePropertyChanged("DetalleTiempo");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=13)]
        public string DetalleClaseOperacion {
            get {
                return this.detalleClaseOperacionField;
            }
            set {
                this.detalleClaseOperacionField = value;
                this.RaisePropertyChanged("DetalleClaseOperacion");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=14)]
        public string DetalleCodOperario {
            get {
                return this.detalleCodOperarioField;
            }
            set {
                this.detalleCodOperarioField = value;
                this.RaisePropertyChanged("DetalleCodOperario");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=15)]
        public string DetalleNombreOperario {
            get {
                return this.detalleNombreOperarioField;
            }
            set {
                this.detalleNombreOperarioField = value;
                this.RaisePropertyChanged("DetalleNombreOperario");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=16)]
        public decimal DetallePorcenApliDeducible {
            get {
                return this.detallePorcenApliDeducibleField;
            }
            set {
                this.detallePorcenApliDeducibleField = value;
                this.RaisePropertyChanged("DetallePorcenApliDeducible");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=17)]
        public string DetalleAdicional1 {
            get {
                return this.detalleAdicional1Field;
            }
            set {
                this.detalleAdicional1Field = value;
                this.RaisePropertyChanged("DetalleAdicional1");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=18)]
        public string DetalleAdicional2 {
            get {
                return this.detalleAdicional2Field;
            }
            set {
                this.detalleAdicional2Field = value;
                this.RaisePropertyChanged("DetalleAdicional2");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=19)]
        public string DetalleCodigoEstandar {
            get {
                return this.detalleCodigoEstandarField;
            }
            set {
                this.detalleCodigoEstandarField = value;
                this.RaisePropertyChanged("DetalleCodigoEstandar");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayAttribute(Order=20)]
        public DetalleImpuesto[] DetalleImpuestos {
            get {
                return this.detalleImpuestosField;
            }
            set {
                this.detalleImpuestosField = value;
                this.RaisePropertyChanged("DetalleImpuestos");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayAttribute(Order=21)]
        public DetalleAdicional[] DetalleAdicionales {
            get {
                return this.detalleAdicionalesField;
            }
            set {
                this.detalleAdicionalesField = value;
                this.RaisePropertyChanged("DetalleAdicionales");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayAttribute(Order=22)]
        public DetalleObsequio[] DetalleObsequio {
            get {
                return this.detalleObsequioField;
            }
            set {
                this.detalleObsequioField = value;
                this.RaisePropertyChanged("DetalleObsequio");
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

#pragma warning restore 1591
