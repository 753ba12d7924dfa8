/*
 * Declares the members shared by invoice, credit-note and debit-note lines: ID, notes, line
 * amount, pricing reference, allowances and charges, tax totals, item and price.
 */
using AlbeNia.Ubl2.Cac;
using AlbeNia.Ubl2.Udt;

namespace AlbeNia.UBL2.Interfaz
{
    public interface ILineaDetalles
    {
        IdentifierType ID { get; set; }
        TextType[] Note  { get; set; }

        AmountType LineExtensionAmount { get; set; }

        PricingReferenceType PricingReference { get; set; }

        AllowanceChargeType[] AllowanceCharge { get; set; }

        TaxTotalType[] TaxTotal { get; set; }

        ItemType Item { get; set; }

        PriceType Price { get; set; }
    }
}
