/*
 * Combines the note members with a credit-note type code and credit-note lines.
 */
using AlbeNia.Ubl2.Cac;
using AlbeNia.Ubl2.Udt;

namespace AlbeNia.UBL2.Interfaz
{
    public interface ICreditNoteType : INota, IElectronicDocument
    {
        CodeType CreditNoteTypeCode { get; set; }

        CreditNoteLineType[] CreditNoteLine { get; set; }
    }
}
