/*
 * Declares a document that carries an attachment, adding to the base document members the sender
 * and receiver, issue date and time, notes, signatures, a document type and code, and the parent
 * document's ID, version, type code and line references.
 */
using AlbeNia.Ubl2.Cac;
using AlbeNia.Ubl2.Udt;

namespace AlbeNia.UBL2.Interfaz
{
    public interface IAttachedDocumentType : IUblBaseDocumentType
    {
        AttachmentType Attachment { get; set; }

        TextType DocumentType { get; set; }

        CodeType DocumentTypeCode { get; set; }

        DateType IssueDate { get; set; }

        TimeType IssueTime { get; set; }

        TextType[] Note { get; set; }

        IdentifierType ParentDocumentID { get; set; }
        LineReferenceType[] ParentDocumentLineReference { get; set; }
        CodeType ParentDocumentTypeCode { get; set; }
        IdentifierType ParentDocumentVersionID { get; set; }
        PartyType ReceiverParty { get; set; }
        PartyType SenderParty { get; set; }
        SignatureType[] Signature { get; set; }
        IdentifierType UUID { get; set; }
    }
}
