/*
 * Adds the debited quantity to the shared line members.
 */
using AlbeNia.Ubl2.Udt;

namespace AlbeNia.UBL2.Interfaz
{
    public interface IDebitNoteLineType : ILineaDetalles
    {
        QuantityType DebitedQuantity { get; set; }
    }
}
