namespace AlbeNia.WebServices.DMSIxreraDS;

using System;
using System.ComponentModel;
using System.Diagnostics;
using System.ServiceModel;
using System.Runtime.Serialization.Json;
using System.Xml;
using System.Xml.Serialization;
using System.Xml.Schema;


[System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
public class Documento : object, System.ComponentModel.INotifyPropertyChanged {
    
    private string versionField;
    
    private int idField;
    
    private Cabecera cabeceraField;
    
    private InformacionEmisor informacionEmisorField;
    
    private ContactoEmisor contactoEmisorField;
    
    private InformacionCliente informacionClienteField;
    
    private ContactoCliente contactoClienteField;
    
    private Detalle[] detallesField;
    
    private Impuesto[] impuestosField;
    
    private Total totalField;
    
    private Autorizacion autorizacionField;
    
    private Doc_Modifica doc_ModificaField;
    
    private MediosPago[] mediosPagoField;

    private Cargo[] cargosField;

    private Mandante mandanteField;

    private Entrega entregaField;

    private Adjunto[] adjuntosField;

    private string resultadoField;

    [System.Xml.Serialization.XmlElementAttribute(Order=0)]
    public string Version {
        get {
            return this.versionField;
        }
        set {
            this.versionField = value;
            this.RaisePropertyChanged("Version");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=1)]
    public int Id {
        get {
            return this.idField;
        }
        set {
            this.idField = value;
            this.RaisePropertyChanged("Id");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=2)]
    public Cabecera Cabecera {
        get {
            return this.cabeceraField;
        }
        set {
            this.cabeceraField = value;
            this.RaisePropertyChanged("Cabecera");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=3)]
    public InformacionEmisor InformacionEmisor {
        get {
            return this.informacionEmisorField;
        }
        set {
            this.informacionEmisorField = value;
            this.RaisePropertyChanged("InformacionEmisor");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=4)]
    public ContactoEmisor ContactoEmisor {
        get {
            return this.contactoEmisorField;
        }
        set {
            this.contactoEmisorField = value;
            this.RaisePropertyChanged("ContactoEmisor");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=5)]
    public InformacionCliente InformacionCliente {
        get {
            return this.informacionClienteField;
        }
        set {
            this.informacionClienteField = value;
            this.RaisePropertyChanged("InformacionCliente");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=6)]
    public ContactoCliente ContactoCliente {
        get {
            return this.contactoClienteField;
        }
        set {
            this.contactoClienteField = value;
            this.RaisePropertyChanged("ContactoCliente");
        }
    }
    
    [System.Xml.Serialization.XmlArrayAttribute(Order=7)]
    public Detalle[] Detalles {
        get {
            return this.detallesField;
        }
        set {
            this.detallesField = value;
            this.RaisePropertyChanged("Detalles");
        }
    }
    
    [System.Xml.Serialization.XmlArrayAttribute(Order=8)]
    public Impuesto[] Impuestos {
        get {
            return this.impuestosField;
        }
        set {
            this.impuestosField = value;
            this.RaisePropertyChanged("Impuestos");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=9)]
    public Total Total {
        get {
            return this.totalField;
        }
        set {
            this.totalField = value;
            this.RaisePropertyChanged("Total");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=10)]
    public Autorizacion Autorizacion {
        get {
            return this.autorizacionField;
        }
        set {
            this.autorizacionField = value;
            this.RaisePropertyChanged("Autorizacion");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=11)]
    public Doc_Modifica Doc_Modifica {
        get {
            return this.doc_ModificaField;
        }
        set {
            this.doc_ModificaField = value;
            this.RaisePropertyChanged("Doc_Modifica");
        }
    }
    
    [System.Xml.Serialization.XmlArrayAttribute(Order=12)]
    public MediosPago[] MediosPago {
        get {
            return this.mediosPagoField;
        }
        set {
            this.mediosPagoField = value;
            this.RaisePropertyChanged("MediosPago");
        }
    }
    
    [System.Xml.Serialization.XmlArrayAttribute(Order=13)]
    public Cargo[] Cargos {
        get {
            return this.cargosField;
        }
        set {
            this.cargosField = value;
            this.RaisePropertyChanged("Cargos");
        }
    }

    [System.Xml.Serialization.XmlElementAttribute(Order=14)]
    public Mandante Mandante {
        get {
            return this.mandanteField;
        }
        set {
            this.mandanteField = value;
            this.RaisePropertyChanged("Mandante");
        }
    }

    [System.Xml.Serialization.XmlElementAttribute(Order=15)]
    public Entrega Entrega {
        get {
            return this.entregaField;
        }
        set {
            this.entregaField = value;
            this.RaisePropertyChanged("Entrega");
        }
    }

    [System.Xml.Serialization.XmlArrayAttribute(Order=16)]
    public Adjunto[] Adjuntos {
        get {
            return this.adjuntosField;
        }
        set {
            this.adjuntosField = value;
            this.RaisePropertyChanged("Adjuntos");
        }
    }

    [System.Xml.Serialization.XmlElementAttribute(Order=17)]
    public string Resultado {
        get {
            return this.resultadoField;
        }
        set {
            this.resultadoField = value;
            this.RaisePropertyChanged("Resultado");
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

[System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
public class Cabecera : object, System.ComponentModel.INotifyPropertyChanged {
    
    private string tipoTransaccionField;
    
    private int clasificacionField;
    
    private int idDocumentoField;
    
    private string tipoField;
    
    private int numeroField;
    
    private string monedaField;
    
    private string formaPagoField;
    
    private string codigoMedioPagoField;
    
    private System.DateTime fechaEmisionField;
    
    private System.DateTime fechaVencimientoField;
    
    private string vendedorField;
    
    private string distribucionDocumentoField;
    
    private int bodegaField;
    
    private string desBodegaField;
    
    private string observaciones01Field;
    
    private string observaciones02Field;
    
    private string caberaAdicional1Field;
    
    private string caberaAdicional2Field;
    
    private string ordenCompraField;
    
    private string incotermsField;
    
    private CabeceraAdicional[] caberaAdicionalesField;
    
    [System.Xml.Serialization.XmlElementAttribute(Order=0)]
    public string TipoTransaccion {
        get {
            return this.tipoTransaccionField;
        }
        set {
            this.tipoTransaccionField = value;
            this.RaisePropertyChanged("TipoTransaccion");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=1)]
    public int Clasificacion {
        get {
            return this.clasificacionField;
        }
        set {
            this.clasificacionField = value;
            this.RaisePropertyChanged("Clasificacion");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=2)]
    public int IdDocumento {
        get {
            return this.idDocumentoField;
        }
        set {
            this.idDocumentoField = value;
            this.RaisePropertyChanged("IdDocumento");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=3)]
    public string Tipo {
        get {
            return this.tipoField;
        }
        set {
            this.tipoField = value;
            this.RaisePropertyChanged("Tipo");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=4)]
    public int Numero {
        get {
            return this.numeroField;
        }
        set {
            this.numeroField = value;
            this.RaisePropertyChanged("Numero");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=5)]
    public string Moneda {
        get {
            return this.monedaField;
        }
        set {
            this.monedaField = value;
            this.RaisePropertyChanged("Moneda");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=6)]
    public string FormaPago {
        get {
            return this.formaPagoField;
        }
        set {
            this.formaPagoField = value;
            this.RaisePropertyChanged("FormaPago");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=7)]
    public string CodigoMedioPago {
        get {
            return this.codigoMedioPagoField;
        }
        set {
            this.codigoMedioPagoField = value;
            this.RaisePropertyChanged("CodigoMedioPago");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=8)]
    public System.DateTime FechaEmision {
        get {
            return this.fechaEmisionField;
        }
        set {
            this.fechaEmisionField = value;
            this.RaisePropertyChanged("FechaEmision");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=9)]
    public System.DateTime FechaVencimiento {
        get {
            return this.fechaVencimientoField;
        }
        set {
            this.fechaVencimientoField = value;
            this.RaisePropertyChanged("FechaVencimiento");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=10)]
    public string Vendedor {
        get {
            return this.vendedorField;
        }
        set {
            this.vendedorField = value;
            this.RaisePropertyChanged("Vendedor");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=11)]
    public string DistribucionDocumento {
        get {
            return this.distribucionDocumentoField;
        }
        set {
            this.distribucionDocumentoField = value;
            this.RaisePropertyChanged("DistribucionDocumento");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=12)]
    public int Bodega {
        get {
            return this.bodegaField;
        }
        set {
            this.bodegaField = value;
            this.RaisePropertyChanged("Bodega");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=13)]
    public string DesBodega {
        get {
            return this.desBodegaField;
        }
        set {
            this.desBodegaField = value;
            this.RaisePropertyChanged("DesBodega");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=14)]
    public string Observaciones01 {
        get {
            return this.observaciones01Field;
        }
        set {
            this.observaciones01Field = value;
            this.RaisePropertyChanged("Observaciones01");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=15)]
    public string Observaciones02 {
        get {
            return this.observaciones02Field;
        }
        set {
            this.observaciones02Field = value;
            this.RaisePropertyChanged("Observaciones02");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=16)]
    public string CaberaAdicional1 {
        get {
            return this.caberaAdicional1Field;
        }
        set {
            this.caberaAdicional1Field = value;
            this.RaisePropertyChanged("CaberaAdicional1");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=17)]
    public string CaberaAdicional2 {
        get {
            return this.caberaAdicional2Field;
        }
        set {
            this.caberaAdicional2Field = value;
            this.RaisePropertyChanged("CaberaAdicional2");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=18)]
    public string OrdenCompra {
        get {
            return this.ordenCompraField;
        }
        set {
            this.ordenCompraField = value;
            this.RaisePropertyChanged("OrdenCompra");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=19)]
    public string Incoterms {
        get {
            return this.incotermsField;
        }
        set {
            this.incotermsField = value;
            this.RaisePropertyChanged("Incoterms");
        }
    }
    
    [System.Xml.Serialization.XmlArrayAttribute(Order=20)]
    public CabeceraAdicional[] CaberaAdicionales {
        get {
            return this.caberaAdicionalesField;
        }
        set {
            this.caberaAdicionalesField = value;
            this.RaisePropertyChanged("CaberaAdicionales");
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

[System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
public class CabeceraAdicional : object, System.ComponentModel.INotifyPropertyChanged {
    
    private string valorField;
    
    private string campoField;
    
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

[System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
public class DocumentoAdjuntos : object, System.ComponentModel.INotifyPropertyChanged {
    
    private Adjunto[] adjuntosField;
    
    private string resultadoField;
    
    [System.Xml.Serialization.XmlArrayAttribute(Order=0)]
    public Adjunto[] Adjuntos {
        get {
            return this.adjuntosField;
        }
        set {
            this.adjuntosField = value;
            this.RaisePropertyChanged("Adjuntos");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=1)]
    public string Resultado {
        get {
            return this.resultadoField;
        }
        set {
            this.resultadoField = value;
            this.RaisePropertyChanged("Resultado");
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

[System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
public class Adjunto : object, System.ComponentModel.INotifyPropertyChanged {
    
    private string idDocumentoField;
    
    private string adjuntoNombreField;
    
    private string adjuntoExtensionField;
    
    private byte[] adjuntoContenidoField;
    
    [System.Xml.Serialization.XmlElementAttribute(Order=0)]
    public string IdDocumento {
        get {
            return this.idDocumentoField;
        }
        set {
            this.idDocumentoField = value;
            this.RaisePropertyChanged("IdDocumento");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=1)]
    public string AdjuntoNombre {
        get {
            return this.adjuntoNombreField;
        }
        set {
            this.adjuntoNombreField = value;
            this.RaisePropertyChanged("AdjuntoNombre");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=2)]
    public string AdjuntoExtension {
        get {
            return this.adjuntoExtensionField;
        }
        set {
            this.adjuntoExtensionField = value;
            this.RaisePropertyChanged("AdjuntoExtension");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary", Order=3)]
    public byte[] AdjuntoContenido {
        get {
            return this.adjuntoContenidoField;
        }
        set {
            this.adjuntoContenidoField = value;
            this.RaisePropertyChanged("AdjuntoContenido");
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

[System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
public class Entrega : object, System.ComponentModel.INotifyPropertyChanged {
    
    private string entregaTransportadorRazonSocialField;
    
    private string entregaTransportadorCodFiscalField;
    
    private int entregaTransportadorResFiscalField;
    
    private string entregaTransportadorTipoDocumentoField;
    
    private string entregaDepartamentoField;
    
    private string entregaCiudadField;
    
    private string entregaDireccionField;
    
    [System.Xml.Serialization.XmlElementAttribute(Order=0)]
    public string EntregaTransportadorRazonSocial {
        get {
            return this.entregaTransportadorRazonSocialField;
        }
        set {
            this.entregaTransportadorRazonSocialField = value;
            this.RaisePropertyChanged("EntregaTransportadorRazonSocial");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=1)]
    public string EntregaTransportadorCodFiscal {
        get {
            return this.entregaTransportadorCodFiscalField;
        }
        set {
            this.entregaTransportadorCodFiscalField = value;
            this.RaisePropertyChanged("EntregaTransportadorCodFiscal");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=2)]
    public int EntregaTransportadorResFiscal {
        get {
            return this.entregaTransportadorResFiscalField;
        }
        set {
            this.entregaTransportadorResFiscalField = value;
            this.RaisePropertyChanged("EntregaTransportadorResFiscal");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=3)]
    public string EntregaTransportadorTipoDocumento {
        get {
            return this.entregaTransportadorTipoDocumentoField;
        }
        set {
            this.entregaTransportadorTipoDocumentoField = value;
            this.RaisePropertyChanged("EntregaTransportadorTipoDocumento");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=4)]
    public string EntregaDepartamento {
        get {
            return this.entregaDepartamentoField;
        }
        set {
            this.entregaDepartamentoField = value;
            this.RaisePropertyChanged("EntregaDepartamento");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=5)]
    public string EntregaCiudad {
        get {
            return this.entregaCiudadField;
        }
        set {
            this.entregaCiudadField = value;
            this.RaisePropertyChanged("EntregaCiudad");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=6)]
    public string EntregaDireccion {
        get {
            return this.entregaDireccionField;
        }
        set {
            this.entregaDireccionField = value;
            this.RaisePropertyChanged("EntregaDireccion");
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

[System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
[System.SerializableAttribute()]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
public class Mandante : object, System.ComponentModel.INotifyPropertyChanged {
    
    private string mandanteTipoDocumentoField;
    
    private int mandanteNumeroDocumentoField;
    
    private short mandanteDigitoVerificacionField;
    
    private string mandanteRazonSocialField;
    
    private string mandanteRazonComercialField;
    
    private string mandanteNombresNaturalField;
    
    private string mandanteApellido1NaturalField;
    
    private string mandanteApellido2NaturalField;
    
    private string mandanteDireccionField;
    
    private string mandanteDepartamentoField;
    
    private string mandanteCiudadField;
    
    private string mandantePaisField;
    
    private short mandanteTipoPersoneriaField;
    
    private short mandanteTipoRegimenField;
    
    private string mandanteTipoObligacionField;
    
    private string mandanteTipoRepresentacionField;
    
    private string mandanteTipoEstablecimientoField;
    
    private string mandanteZonaPostalField;
    
    private string mandanteNumeroContratoField;
    
    private string mandanteDescripcionContratoField;
    
    private string mandanteTipoContratoField;
    
    [System.Xml.Serialization.XmlElementAttribute(Order=0)]
    public string MandanteTipoDocumento {
        get {
            return this.mandanteTipoDocumentoField;
        }
        set {
            this.mandanteTipoDocumentoField = value;
            this.RaisePropertyChanged("MandanteTipoDocumento");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=1)]
    public int MandanteNumeroDocumento {
        get {
            return this.mandanteNumeroDocumentoField;
        }
        set {
            this.mandanteNumeroDocumentoField = value;
            this.RaisePropertyChanged("MandanteNumeroDocumento");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=2)]
    public short MandanteDigitoVerificacion {
        get {
            return this.mandanteDigitoVerificacionField;
        }
        set {
            this.mandanteDigitoVerificacionField = value;
            this.RaisePropertyChanged("MandanteDigitoVerificacion");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=3)]
    public string MandanteRazonSocial {
        get {
            return this.mandanteRazonSocialField;
        }
        set {
            this.mandanteRazonSocialField = value;
            this.RaisePropertyChanged("MandanteRazonSocial");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=4)]
    public string MandanteRazonComercial {
        get {
            return this.mandanteRazonComercialField;
        }
        set {
            this.mandanteRazonComercialField = value;
            this.RaisePropertyChanged("MandanteRazonComercial");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=5)]
    public string MandanteNombresNatural {
        get {
            return this.mandanteNombresNaturalField;
        }
        set {
            this.mandanteNombresNaturalField = value;
            this.RaisePropertyChanged("MandanteNombresNatural");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=6)]
    public string MandanteApellido1Natural {
        get {
            return this.mandanteApellido1NaturalField;
        }
        set {
            this.mandanteApellido1NaturalField = value;
            this.RaisePropertyChanged("MandanteApellido1Natural");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=7)]
    public string MandanteApellido2Natural {
        get {
            return this.mandanteApellido2NaturalField;
        }
        set {
            this.mandanteApellido2NaturalField = value;
            this.RaisePropertyChanged("MandanteApellido2Natural");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=8)]
    public string MandanteDireccion {
        get {
            return this.mandanteDireccionField;
        }
        set {
            this.mandanteDireccionField = value;
            this.RaisePropertyChanged("MandanteDireccion");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=9)]
    public string MandanteDepartamento {
        get {
            return this.mandanteDepartamentoField;
        }
        set {
            this.mandanteDepartamentoField = value;
            this.RaisePropertyChanged("MandanteDepartamento");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=10)]
    public string MandanteCiudad {
        get {
            return this.mandanteCiudadField;
        }
        set {
            this.mandanteCiudadField = value;
            this.RaisePropertyChanged("MandanteCiudad");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=11)]
    public string MandantePais {
        get {
            return this.mandantePaisField;
        }
        set {
            this.mandantePaisField = value;
            this.RaisePropertyChanged("MandantePais");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=12)]
    public short MandanteTipoPersoneria {
        get {
            return this.mandanteTipoPersoneriaField;
        }
        set {
            this.mandanteTipoPersoneriaField = value;
            this.RaisePropertyChanged("MandanteTipoPersoneria");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=13)]
    public short MandanteTipoRegimen {
        get {
            return this.mandanteTipoRegimenField;
        }
        set {
            this.mandanteTipoRegimenField = value;
            this.RaisePropertyChanged("MandanteTipoRegimen");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=14)]
    public string MandanteTipoObligacion {
        get {
            return this.mandanteTipoObligacionField;
        }
        set {
            this.mandanteTipoObligacionField = value;
            this.RaisePropertyChanged("MandanteTipoObligacion");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=15)]
    public string MandanteTipoRepresentacion {
        get {
            return this.mandanteTipoRepresentacionField;
        }
        set {
            this.mandanteTipoRepresentacionField = value;
            this.RaisePropertyChanged("MandanteTipoRepresentacion");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=16)]
    public string MandanteTipoEstablecimiento {
        get {
            return this.mandanteTipoEstablecimientoField;
        }
        set {
            this.mandanteTipoEstablecimientoField = value;
            this.RaisePropertyChanged("MandanteTipoEstablecimiento");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=17)]
    public string MandanteZonaPostal {
        get {
            return this.mandanteZonaPostalField;
        }
        set {
            this.mandanteZonaPostalField = value;
            this.RaisePropertyChanged("MandanteZonaPostal");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=18)]
    public string MandanteNumeroContrato {
        get {
            return this.mandanteNumeroContratoField;
        }
        set {
            this.mandanteNumeroContratoField = value;
            this.RaisePropertyChanged("MandanteNumeroContrato");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=19)]
    public string MandanteDescripcionContrato {
        get {
            return this.mandanteDescripcionContratoField;
        }
        set {
            this.mandanteDescripcionContratoField = value;
            this.RaisePropertyChanged("MandanteDescripcionContrato");
        }
    }
    
    [System.Xml.Serialization.XmlElementAttribute(Order=20)]
    public string MandanteTipoContrato {
        get {
            return this.mandanteTipoContratoField;
        }
        set {
            this.mandanteTipoContratoField = value;
            this.RaisePropertyChanged("MandanteTipoContrato");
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
