/*
 * Declares what an application-response document adds to the base document members: sender and
 * receiver parties, issue and response dates and times, notes, signatures, and per-document
 * responses.
 */
using AlbeNia.Ubl2.Cac;
using AlbeNia.Ubl2.Udt;

namespace AlbeNia.UBL2.Interfaz
{
    public interface IApplicationResponseType : IUblBaseDocumentType
    {
        DocumentResponseType[] DocumentResponse { get; set; }

        DateType IssueDate { get; set; }

        TimeType IssueTime { get; set; }

        TextType[] Note { get; set; }

        PartyType ReceiverParty { get; set; }

        DateType ResponseDate { get; set; }

        TimeType ResponseTime { get; set; }

        PartyType SenderParty { get; set; }

        SignatureType[] Signature { get; set; }

        IdentifierType UUID { get; set; }

        IdentifierType VersionID { get; set; }
    }
}
