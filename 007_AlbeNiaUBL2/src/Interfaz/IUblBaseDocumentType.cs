/*
 * Declares the members every document interface here starts from: namespace declarations, UBL
 * extensions, UBL version, customization and profile identifiers, and the document ID.
 */
using System.Xml.Serialization;
using AlbeNia.Ubl2.Ext;
using AlbeNia.Ubl2.Udt;

namespace AlbeNia.UBL2.Interfaz
{
    public interface IUblBaseDocumentType
    {
        XmlSerializerNamespaces Xmlns { get; set; } 

        UBLExtensionType[] UBLExtensions { get; set; }

        IdentifierType UBLVersionID { get; set; }
        
        IdentifierType CustomizationID { get; set; }

        IdentifierType ProfileID { get; set; }
        
        IdentifierType ProfileExecutionID { get; set; }

        IdentifierType ID { get; set; }
    }
}
