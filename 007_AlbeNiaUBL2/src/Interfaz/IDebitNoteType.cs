/*
 * Combines the note members with prepaid payments and debit-note lines.
 */
using AlbeNia.Ubl2.Cac;

namespace AlbeNia.UBL2.Interfaz
{
    public interface IDebitNoteType : INota,IElectronicDocument
    {
        PaymentType[] PrepaidPayment { get; set; }
        AlbeNia.Ubl2.Cac.DebitNoteLineType[] DebitNoteLine { get; set; }
    }
}
