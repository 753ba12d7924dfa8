using AlbeNia.Ubl2.Cac;
using AlbeNia.Ubl2.Udt;

namespace AlbeNia.UBL2.Interfaz
{
    /// <summary>
    /// Adds the invoiced quantity, line invoice periods and withholding tax totals to the shared
    /// line members.
    /// </summary>
    public interface IInvoiceLineType : ILineaDetalles
    {
        QuantityType InvoicedQuantity { get; set; }

        PeriodType[] InvoicePeriod { get; set; }
        TaxTotalType[] WithholdingTaxTotal { get; set; }
    }
}
