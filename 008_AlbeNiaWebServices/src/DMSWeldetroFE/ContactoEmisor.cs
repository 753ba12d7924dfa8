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
    [DataContract(Name = "ContactoEmisor", Namespace = "http://tempuri.org/")]
    public class ContactoEmisor :
        IExtensibleDataObject, INotifyPropertyChanged
    {

        [NonSerialized]
        private ExtensionDataObject extensionDataField;

        [OptionalField()]
        private string ContEmisorNombresField;

        [OptionalField()]
        private string ContEmisorApellido1Field;

        [OptionalField()]
        private string ContEmisorApellido2Field;

        [OptionalField()]
        private string ContEmisorAreaField;

        [OptionalField()]
        private string ContEmisorCargoField;

        [OptionalField()]
        private string ContEmisorTelefonoField;

        [OptionalField()]
        private string ContEmisorEmailField;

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
        public string ContEmisorNombres
        {
            get
            {
                return this.ContEmisorNombresField;
            }
            set
            {
                if ((ReferenceEquals(this.ContEmisorNombresField, value) != true))
                {
                    this.ContEmisorNombresField = value;
                    this.RaisePropertyChanged("ContEmisorNombres");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 1)]
        public string ContEmisorApellido1
        {
            get
            {
                return this.ContEmisorApellido1Field;
            }
            set
            {
                if ((ReferenceEquals(this.ContEmisorApellido1Field, value) != true))
                {
                    this.ContEmisorApellido1Field = value;
                    this.RaisePropertyChanged("ContEmisorApellido1");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 2)]
        public string ContEmisorApellido2
        {
            get
            {
                return this.ContEmisorApellido2Field;
            }
            set
            {
                if ((ReferenceEquals(this.ContEmisorApellido2Field, value) != true))
                {
                    this.ContEmisorApellido2Field = value;
                    this.RaisePropertyChanged("ContEmisorApellido2");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 3)]
        public string ContEmisorArea
        {
            get
            {
                return this.ContEmisorAreaField;
            }
            set
            {
                if ((ReferenceEquals(this.ContEmisorAreaField, value) != true))
                {
                    this.ContEmisorAreaField = value;
                    this.RaisePropertyChanged("ContEmisorArea");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 4)]
        public string ContEmisorCargo
        {
            get
            {
                return this.ContEmisorCargoField;
            }
            set
            {
                if ((ReferenceEquals(this.ContEmisorCargoField, value) != true))
                {
                    this.ContEmisorCargoField = value;
                    this.RaisePropertyChanged("ContEmisorCargo");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 5)]
        public string ContEmisorTelefono
        {
            get
            {
                return this.ContEmisorTelefonoField;
            }
            set
            {
                if ((ReferenceEquals(this.ContEmisorTelefonoField, value) != true))
                {
                    this.ContEmisorTelefonoField = value;
                    this.RaisePropertyChanged("ContEmisorTelefono");
                }
            }
        }

        [DataMember(EmitDefaultValue = false, Order = 6)]
        public string ContEmisorEmail
        {
            get
            {
                return this.ContEmisorEmailField;
            }
            set
            {
                if ((ReferenceEquals(this.ContEmisorEmailField, value) != true))
                {
                    this.ContEmisorEmailField = value;
                    this.RaisePropertyChanged("ContEmisorEmail");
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
