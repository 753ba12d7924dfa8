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
    [DataContract(Name = "InformacionCliente", Namespace = "http://tempuri.org/")]
    public class InformacionCliente :
        IExtensibleDataObject, INotifyPropertyChanged
    {

        [NonSerialized]
        private ExtensionDataObject extensionDataField;

        private int ClienteTipoDocumentoField;

        [OptionalField()]
        private string ClienteNombresNaturalField;

        [OptionalField()]
        private string ClienteApellido1NaturalField;

        [OptionalField()]
        private string ClienteApellido2NaturalField;

        [OptionalField()]
        private string ClienteNumeroDocumentoField;

        [OptionalField()]
        private string ClienteDigitoVerificacionField;

        [OptionalField()]
        private string ClienteRazonSocialField;

        [OptionalField()]
        private string ClienteRazonComercialField;

        [OptionalField()]
        private string ClienteDireccionField;

        [OptionalField()]
        private string ClienteDepartamentoField;

        [OptionalField()]
        private string ClienteCiudadField;

        [OptionalField()]
        private string ClientePaisField;

        [OptionalField()]
        private string CienteTipoPersoneriaField;

        [OptionalField()]
        private string ClienteTipoRegimenField;

        [OptionalField()]
        private string ClienteResponsabilidadFiscalField;

        [OptionalField()]
        private string ClienteRegimenFiscalField;

        [OptionalField()]
        private string ClienteCodigoPostalField;

        [OptionalField()]
        private string ClienteIdiomaField;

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
        public int ClienteTipoDocumento
        {
            get
            {
                return this.ClienteTipoDocumentoField;
            }
            set
            {
                if ((this.ClienteTipoDocumentoField.Equals(value) != true))
                {
                    this.ClienteTipoDocumentoField = value;
                    this.RaisePropertyChanged("ClienteTipoDocumento");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 1)]
        public string ClienteNombresNatural
        {
            get
            {
                return this.ClienteNombresNaturalField;
            }
            set
            {
                if ((ReferenceEquals(this.ClienteNombresNaturalField, value) != true))
                {
                    this.ClienteNombresNaturalField = value;
                    this.RaisePropertyChanged("ClienteNombresNatural");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 2)]
        public string ClienteApellido1Natural
        {
            get
            {
                return this.ClienteApellido1NaturalField;
            }
            set
            {
                if ((ReferenceEquals(this.ClienteApellido1NaturalField, value) != true))
                {
                    this.ClienteApellido1NaturalField = value;
                    this.RaisePropertyChanged("ClienteApellido1Natural");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 3)]
        public string ClienteApellido2Natural
        {
            get
            {
                return this.ClienteApellido2NaturalField;
            }
            set
            {
                if ((ReferenceEquals(this.ClienteApellido2NaturalField, value) != true))
                {
                    this.ClienteApellido2NaturalField = value;
                    this.RaisePropertyChanged("ClienteApellido2Natural");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 4)]
        public string ClienteNumeroDocumento
        {
            get
            {
                return this.ClienteNumeroDocumentoField;
            }
            set
            {
                if ((ReferenceEquals(this.ClienteNumeroDocumentoField, value) != true))
                {
                    this.ClienteNumeroDocumentoField = value;
                    this.RaisePropertyChanged("ClienteNumeroDocumento");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 5)]
        public string ClienteDigitoVerificacion
        {
            get
            {
                return this.ClienteDigitoVerificacionField;
            }
            set
            {
                if ((ReferenceEquals(this.ClienteDigitoVerificacionField, value) != true))
                {
                    this.ClienteDigitoVerificacionField = value;
                    this.RaisePropertyChanged("ClienteDigitoVerificacion");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 6)]
        public string ClienteRazonSocial
        {
            get
            {
                return this.ClienteRazonSocialField;
            }
            set
            {
                if ((ReferenceEquals(this.ClienteRazonSocialField, value) != true))
                {
                    this.ClienteRazonSocialField = value;
                    this.RaisePropertyChanged("ClienteRazonSocial");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 7)]
        public string ClienteRazonComercial
        {
            get
            {
                return this.ClienteRazonComercialField;
            }
            set
            {
                if ((ReferenceEquals(this.ClienteRazonComercialField, value) != true))
                {
                    this.ClienteRazonComercialField = value;
                    this.RaisePropertyChanged("ClienteRazonComercial");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 8)]
        public string ClienteDireccion
        {
            get
            {
                return this.ClienteDireccionField;
            }
            set
            {
                if ((ReferenceEquals(this.ClienteDireccionField, value) != true))
                {
                    this.ClienteDireccionField = value;
                    this.RaisePropertyChanged("ClienteDireccion");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 9)]
        public string ClienteDepartamento
        {
            get
            {
                return this.ClienteDepartamentoField;
            }
            set
            {
                if ((ReferenceEquals(this.ClienteDepartamentoField, value) != true))
                {
                    this.ClienteDepartamentoField = value;
                    this.RaisePropertyChanged("ClienteDepartamento");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 10)]
        public string ClienteCiudad
        {
            get
            {
                return this.ClienteCiudadField;
            }
            set
            {
                if ((ReferenceEquals(this.ClienteCiudadField, value) != true))
                {
                    this.ClienteCiudadField = value;
                    this.RaisePropertyChanged("ClienteCiudad");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 11)]
        public string ClientePais
        {
            get
            {
                return this.ClientePaisField;
            }
            set
            {
                if ((ReferenceEquals(this.ClientePaisField, value) != true))
                {
                    this.ClientePaisField = value;
                    this.RaisePropertyChanged("ClientePais");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 12)]
        public string CienteTipoPersoneria
        {
            get
            {
                return this.CienteTipoPersoneriaField;
            }
            set
            {
                if ((ReferenceEquals(this.CienteTipoPersoneriaField, value) != true))
                {
                    this.CienteTipoPersoneriaField = value;
                    this.RaisePropertyChanged("CienteTipoPersoneria");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 13)]
        public string ClienteTipoRegimen
        {
            get
            {
                return this.ClienteTipoRegimenField;
            }
            set
            {
                if ((ReferenceEquals(this.ClienteTipoRegimenField, value) != true))
                {
                    this.ClienteTipoRegimenField = value;
                    this.RaisePropertyChanged("ClienteTipoRegimen");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 14)]
        public string ClienteResponsabilidadFiscal
        {
            get
            {
                return this.ClienteResponsabilidadFiscalField;
            }
            set
            {
                if ((ReferenceEquals(this.ClienteResponsabilidadFiscalField, value) != true))
                {
                    this.ClienteResponsabilidadFiscalField = value;
                    this.RaisePropertyChanged("ClienteResponsabilidadFiscal");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 15)]
        public string ClienteRegimenFiscal
        {
            get
            {
                return this.ClienteRegimenFiscalField;
            }
            set
            {
                if ((ReferenceEquals(this.ClienteRegimenFiscalField, value) != true))
                {
                    this.ClienteRegimenFiscalField = value;
                    this.RaisePropertyChanged("ClienteRegimenFiscal");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 16)]
        public string ClienteCodigoPostal
        {
            get
            {
                return this.ClienteCodigoPostalField;
            }
            set
            {
                if ((ReferenceEquals(this.ClienteCodigoPostalField, value) != true))
                {
                    this.ClienteCodigoPostalField = value;
                    this.RaisePropertyChanged("ClienteCodigoPostal");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 17)]
        public string ClienteIdioma
        {
            get
            {
                return this.ClienteIdiomaField;
            }
            set
            {
                if ((ReferenceEquals(this.ClienteIdiomaField, value) != true))
                {
                    this.ClienteIdiomaField = value;
                    this.RaisePropertyChanged("ClienteIdioma");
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
