/*
 * Adds the credited quantity to the shared line members.
 */
using AlbeNia.Ubl2.Udt;

namespace AlbeNia.UBL2.Interfaz
{
    public interface ICreditNoteLineType : ILineaDetalles
    {
        QuantityType CreditedQuantity { get; set; }
    }
}
