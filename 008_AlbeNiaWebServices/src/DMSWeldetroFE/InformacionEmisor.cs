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
    [DataContract(Name = "InformacionEmisor", Namespace = "http://tempuri.org/")]
    public class InformacionEmisor : IExtensibleDataObject, INotifyPropertyChanged
    {

        [NonSerialized]
        private ExtensionDataObject extensionDataField;

        private int EmisorTipoDocumentoField;

        [OptionalField()]
        private string EmisorNumeroDocumentoField;

        [OptionalField()]
        private string EmisorDigitoVerificacionField;

        [OptionalField()]
        private string EmisorRazonSocialField;

        [OptionalField()]
        private string EmisorRazonComercialField;

        [OptionalField()]
        private string EmisorDireccionField;

        [OptionalField()]
        private string EmisorDepartamentoField;

        [OptionalField()]
        private string EmisorCiudadField;

        [OptionalField()]
        private string EmisorPaisField;

        [OptionalField()]
        private string EmisorTipoRegimenField;

        [OptionalField()]
        private string EmisorCodigoPostalField;

        [OptionalField()]
        private string EmisorResponsabilidadFiscalField;

        [OptionalField()]
        private string EmisorRegimenFiscalField;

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

        [DataMember(IsRequired = true)]
        public int EmisorTipoDocumento
        {
            get
            {
                return this.EmisorTipoDocumentoField;
            }
            set
            {
                if ((this.EmisorTipoDocumentoField.Equals(value) != true))
                {
                    this.EmisorTipoDocumentoField = value;
                    this.RaisePropertyChanged("EmisorTipoDocumento");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 1)]
        public string EmisorNumeroDocumento
        {
            get
            {
                return this.EmisorNumeroDocumentoField;
            }
            set
            {
                if ((ReferenceEquals(this.EmisorNumeroDocumentoField, value) != true))
                {
                    this.EmisorNumeroDocumentoField = value;
                    this.RaisePropertyChanged("EmisorNumeroDocumento");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 2)]
        public string EmisorDigitoVerificacion
        {
            get
            {
                return this.EmisorDigitoVerificacionField;
            }
            set
            {
                if ((ReferenceEquals(this.EmisorDigitoVerificacionField, value) != true))
                {
                    this.EmisorDigitoVerificacionField = value;
                    this.RaisePropertyChanged("EmisorDigitoVerificacion");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 3)]
        public string EmisorRazonSocial
        {
            get
            {
                return this.EmisorRazonSocialField;
            }
            set
            {
                if ((ReferenceEquals(this.EmisorRazonSocialField, value) != true))
                {
                    this.EmisorRazonSocialField = value;
                    this.RaisePropertyChanged("EmisorRazonSocial");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 4)]
        public string EmisorRazonComercial
        {
            get
            {
                return this.EmisorRazonComercialField;
            }
            set
            {
                if ((ReferenceEquals(this.EmisorRazonComercialField, value) != true))
                {
                    this.EmisorRazonComercialField = value;
                    this.RaisePropertyChanged("EmisorRazonComercial");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 5)]
        public string EmisorDireccion
        {
            get
            {
                return this.EmisorDireccionField;
            }
            set
            {
                if ((ReferenceEquals(this.EmisorDireccionField, value) != true))
                {
                    this.EmisorDireccionField = value;
                    this.RaisePropertyChanged("EmisorDireccion");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 6)]
        public string EmisorDepartamento
        {
            get
            {
                return this.EmisorDepartamentoField;
            }
            set
            {
                if ((ReferenceEquals(this.EmisorDepartamentoField, value) != true))
                {
                    this.EmisorDepartamentoField = value;
                    this.RaisePropertyChanged("EmisorDepartamento");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 7)]
        public string EmisorCiudad
        {
            get
            {
                return this.EmisorCiudadField;
            }
            set
            {
                if ((ReferenceEquals(this.EmisorCiudadField, value) != true))
                {
                    this.EmisorCiudadField = value;
                    this.RaisePropertyChanged("EmisorCiudad");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 8)]
        public string EmisorPais
        {
            get
            {
                return this.EmisorPaisField;
            }
            set
            {
                if ((ReferenceEquals(this.EmisorPaisField, value) != true))
                {
                    this.EmisorPaisField = value;
                    this.RaisePropertyChanged("EmisorPais");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 9)]
        public string EmisorTipoRegimen
        {
            get
            {
                return this.EmisorTipoRegimenField;
            }
            set
            {
                if ((ReferenceEquals(this.EmisorTipoRegimenField, value) != true))
                {
                    this.EmisorTipoRegimenField = value;
                    this.RaisePropertyChanged("EmisorTipoRegimen");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 10)]
        public string EmisorCodigoPostal
        {
            get
            {
                return this.EmisorCodigoPostalField;
            }
            set
            {
                if ((ReferenceEquals(this.EmisorCodigoPostalField, value) != true))
                {
                    this.EmisorCodigoPostalField = value;
                    this.RaisePropertyChanged("EmisorCodigoPostal");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 11)]
        public string EmisorResponsabilidadFiscal
        {
            get
            {
                return this.EmisorResponsabilidadFiscalField;
            }
            set
            {
                if ((ReferenceEquals(this.EmisorResponsabilidadFiscalField, value) != true))
                {
                    this.EmisorResponsabilidadFiscalField = value;
                    this.RaisePropertyChanged("EmisorResponsabilidadFiscal");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 12)]
        public string EmisorRegimenFiscal
        {
            get
            {
                return this.EmisorRegimenFiscalField;
            }
            set
            {
                if ((ReferenceEquals(this.EmisorRegimenFiscalField, value) != true))
                {
                    this.EmisorRegimenFiscalField = value;
                    this.RaisePropertyChanged("EmisorRegimenFiscal");
                }
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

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
