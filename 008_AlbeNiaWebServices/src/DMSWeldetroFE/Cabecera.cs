using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.Serialization;

namespace AlbeNia.WebServices.DMSWeldetroFE
{
    [Serializable]
    [DebuggerStepThrough]
    [GeneratedCode("System.Runtime.Serialization", "4.0.0.0")]
    [DataContract(Name = "Cabecera", Namespace = "http://tempuri.org/")]
    public class Cabecera :
        IExtensibleDataObject, INotifyPropertyChanged
    {

        [NonSerialized]
        private ExtensionDataObject extensionDataField;

        [OptionalField()]
        private string TipoTransaccionField;

        private int ClasificacionField;

        private int IdDocumentoField;

        [OptionalField()]
        private string TipoField;

        private int NumeroField;

        [OptionalField()]
        private string MonedaField;

        [OptionalField()]
        private string FormaPagoField;

        [OptionalField()]
        private string CodigoMedioPagoField;

        private DateTime FechaEmisionField;

        private DateTime FechaVencimientoField;

        [OptionalField()]
        private string VendedorField;

        [OptionalField()]
        private string DistribucionDocumentoField;

        private int BodegaField;

        [OptionalField()]
        private string DesBodegaField;

        [OptionalField()]
        private string Observaciones01Field;

        [OptionalField()]
        private string Observaciones02Field;

        [OptionalField()]
        private string CaberaAdicional1Field;

        [OptionalField()]
        private string CaberaAdicional2Field;

        [OptionalField()]
        private string OrdenCompraField;

        [OptionalField()]
        private string IncotermsField;

        [OptionalField()]
        private CabeceraAdicional[] CaberaAdicionalesField;

        [Browsable(false)]
        public ExtensionDataObject ExtensionData
        {
            get
            {
                return this.extensionDataField;
            }
            set
            {
                this.extensionDataField = value;
            }
        }

        [DataMember(EmitDefaultValue = false)]
        public string TipoTransaccion
        {
            get
            {
                return this.TipoTransaccionField;
            }
            set
            {
                if ((ReferenceEquals(this.TipoTransaccionField, value) != true))
                {
                    this.TipoTransaccionField = value;
                    this.RaisePropertyChanged("TipoTransaccion");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 1)]
        public int Clasificacion
        {
            get
            {
                return this.ClasificacionField;
            }
            set
            {
                if ((this.ClasificacionField.Equals(value) != true))
                {
                    this.ClasificacionField = value;
                    this.RaisePropertyChanged("Clasificacion");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 2)]
        public int IdDocumento
        {
            get
            {
                return this.IdDocumentoField;
            }
            set
            {
                if ((this.IdDocumentoField.Equals(value) != true))
                {
                    this.IdDocumentoField = value;
                    this.RaisePropertyChanged("IdDocumento");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 3)]
        public string Tipo
        {
            get
            {
                return this.TipoField;
            }
            set
            {
                if ((ReferenceEquals(this.TipoField, value) != true))
                {
                    this.TipoField = value;
                    this.RaisePropertyChanged("Tipo");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 4)]
        public int Numero
        {
            get
            {
                return this.NumeroField;
            }
            set
            {
                if ((this.NumeroField.Equals(value) != true))
                {
                    this.NumeroField = value;
                    this.RaisePropertyChanged("Numero");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 5)]
        public string Moneda
        {
            get
            {
                return this.MonedaField;
            }
            set
            {
                if ((ReferenceEquals(this.MonedaField, value) != true))
                {
                    this.MonedaField = value;
                    this.RaisePropertyChanged("Moneda");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 6)]
        public string FormaPago
        {
            get
            {
                return this.FormaPagoField;
            }
            set
            {
                if ((ReferenceEquals(this.FormaPagoField, value) != true))
                {
                    this.FormaPagoField = value;
                    this.RaisePropertyChanged("FormaPago");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 7)]
        public string CodigoMedioPago
        {
            get
            {
                return this.CodigoMedioPagoField;
            }
            set
            {
                if ((ReferenceEquals(this.CodigoMedioPagoField, value) != true))
                {
                    this.CodigoMedioPagoField = value;
                    this.RaisePropertyChanged("CodigoMedioPago");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 8)]
        public DateTime FechaEmision
        {
            get
            {
                return this.FechaEmisionField;
            }
            set
            {
                if ((this.FechaEmisionField.Equals(value) != true))
                {
                    this.FechaEmisionField = value;
                    this.RaisePropertyChanged("FechaEmision");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 9)]
        public DateTime FechaVencimiento
        {
            get
            {
                return this.FechaVencimientoField;
            }
            set
            {
                if ((this.FechaVencimientoField.Equals(value) != true))
                {
                    this.FechaVencimientoField = value;
                    this.RaisePropertyChanged("FechaVencimiento");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 10)]
        public string Vendedor
        {
            get
            {
                return this.VendedorField;
            }
            set
            {
                if ((ReferenceEquals(this.VendedorField, value) != true))
                {
                    this.VendedorField = value;
                    this.RaisePropertyChanged("Vendedor");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 11)]
        public string DistribucionDocumento
        {
            get
            {
                return this.DistribucionDocumentoField;
            }
            set
            {
                if ((ReferenceEquals(this.DistribucionDocumentoField, value) != true))
                {
                    this.DistribucionDocumentoField = value;
                    this.RaisePropertyChanged("DistribucionDocumento");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 12)]
        public int Bodega
        {
            get
            {
                return this.BodegaField;
            }
            set
            {
                if ((this.BodegaField.Equals(value) != true))
                {
                    this.BodegaField = value;
                    this.RaisePropertyChanged("Bodega");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 13)]
        public string DesBodega
        {
            get
            {
                return this.DesBodegaField;
            }
            set
            {
                if ((ReferenceEquals(this.DesBodegaField, value) != true))
                {
                    this.DesBodegaField = value;
                    this.RaisePropertyChanged("DesBodega");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 14)]
        public string Observaciones01
        {
            get
            {
                return this.Observaciones01Field;
            }
            set
            {
                if ((ReferenceEquals(this.Observaciones01Field, value) != true))
                {
                    this.Observaciones01Field = value;
                    this.RaisePropertyChanged("Observaciones01");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 15)]
        public string Observaciones02
        {
            get
            {
                return this.Observaciones02Field;
            }
            set
            {
                if ((ReferenceEquals(this.Observaciones02Field, value) != true))
                {
                    this.Observaciones02Field = value;
                    this.RaisePropertyChanged("Observaciones02");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 16)]
        public string CaberaAdicional1
        {
            get
            {
                return this.CaberaAdicional1Field;
            }
            set
            {
                if ((ReferenceEquals(this.CaberaAdicional1Field, value) != true))
                {
                    this.CaberaAdicional1Field = value;
                    this.RaisePropertyChanged("CaberaAdicional1");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 17)]
        public string CaberaAdicional2
        {
            get
            {
                return this.CaberaAdicional2Field;
            }
            set
            {
                if ((ReferenceEquals(this.CaberaAdicional2Field, value) != true))
                {
                    this.CaberaAdicional2Field = value;
                    this.RaisePropertyChanged("CaberaAdicional2");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 18)]
        public string OrdenCompra
        {
            get
            {
                return this.OrdenCompraField;
            }
            set
            {
                if ((ReferenceEquals(this.OrdenCompraField, value) != true))
                {
                    this.OrdenCompraField = value;
                    this.RaisePropertyChanged("OrdenCompra");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 19)]
        public string Incoterms
        {
            get
            {
                return this.IncotermsField;
            }
            set
            {
                if ((ReferenceEquals(this.IncotermsField, value) != true))
                {
                    this.IncotermsField = value;
                    this.RaisePropertyChanged("Incoterms");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 20)]
        public CabeceraAdicional[] CaberaAdicionales
        {
            get
            {
                return this.CaberaAdicionalesField;
            }
            set
            {
                if ((ReferenceEquals(this.CaberaAdicionalesField, value) != true))
                {
                    this.CaberaAdicionalesField = value;
                    this.RaisePropertyChanged("CaberaAdicionales");
                }
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Raises the PropertyChanged event.
        /// </summary>
        /// <param name="propertyName">The name of the changed property value.</param>
        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChangedEventHandler handler = this.PropertyChanged;
            if ((handler != null))
            {
                handler(this, new PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
