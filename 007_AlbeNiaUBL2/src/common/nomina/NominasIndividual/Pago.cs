/*
 * Describes how a payment is made, using five free-text attributes that XmlSerializer writes as
 * given.
 */
namespace AlbeNia.UBL2.common.nomina.NominasIndividual
{
    using System;
    using System.Text.Json;
    using System.Text.Json.Serialization;
    using System.Xml;
    using System.Xml.Serialization;

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class Pago
    {
        /// <summary>
        /// Stored as plain text with no validation; a code or label is written unchanged.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Forma { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Metodo { get; set; }

        /// <summary>
        /// Each of the bank fields is optional to the serializer: null leaves that attribute out.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Banco { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string TipoCuenta { get; set; }

        /// <summary>
        /// Kept as text so leading zeros and separators in the account number are preserved.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string NumeroCuenta { get; set; }
    }
}
