/*
 * Declares the members shared by invoices and by the note documents built on this interface:
 * identity and issue dates, currency and line count, order, billing and other document references,
 * supplier, customer and tax-representative parties, delivery, payment means, exchange rates,
 * allowances and charges, tax totals, the legal monetary total and a DATA block.
 */
using AlbeNia.Ubl2.Cac;
using AlbeNia.Ubl2.Udt;
using AlbeNia.UBL2.DIAN;

namespace AlbeNia.UBL2.Interfaz
{
    public interface IElectronicDocument : IUblBaseDocumentType
    {
        IdentifierType UUID { get; set; }
        DateType IssueDate { get; set; }
        TimeType IssueTime { get; set; }
        TextType[] Note { get; set; }

        CodeType AccountingCostCode { get; set; }
        CodeType DocumentCurrencyCode { get; set; }
        NumericType LineCountNumeric { get; set; }

        PeriodType[] InvoicePeriod { get; set; }
        OrderReferenceType OrderReference { get; set; }
        /// <summary>
        /// Billing references and each document-reference array can hold several entries, unlike
        /// the single order reference.
        /// </summary>
        BillingReferenceType[] BillingReference { get; set; }
        DocumentReferenceType[] DespatchDocumentReference { get; set; }
        DocumentReferenceType[] ReceiptDocumentReference { get; set; }
        DocumentReferenceType[] AdditionalDocumentReference { get; set; }

        SupplierPartyType AccountingSupplierParty { get; set; }
        CustomerPartyType AccountingCustomerParty { get; set; }
        PartyType TaxRepresentativeParty { get; set; }
        DeliveryType[] Delivery { get; set; }

        PaymentMeansType[] PaymentMeans { get; set; }
        AllowanceChargeType[] AllowanceCharge { get; set; }
        ExchangeRateType PaymentExchangeRate { get; set; }
        ExchangeRateType PaymentAlternativeExchangeRate { get; set; }

        TaxTotalType[] TaxTotal { get; set; }

        MonetaryTotalType LegalMonetaryTotal { get; set; }

        DATA DATA { get; set; }
    }
}
