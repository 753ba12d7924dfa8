using AlbeNia.Ubl2.Cac;
using AlbeNia.Ubl2.Udt;

namespace AlbeNia.UBL2.Interfaz
{
    /// <summary>
    /// Extends the electronic-document members with an invoice's due date, type code, prepaid
    /// payments, delivery terms, withholding tax totals and invoice lines.
    /// </summary>
    public interface IInvoiceType : IElectronicDocument
    {
        DateType DueDate { get; set; }
        CodeType InvoiceTypeCode { get; set; }

        PaymentType[] PrepaidPayment { get; set; }

        DeliveryTermsType[] DeliveryTerms { get; set; }

        TaxTotalType[] WithholdingTaxTotal { get; set; }

        InvoiceLineType[] InvoiceLine { get; set; }
    }
}
