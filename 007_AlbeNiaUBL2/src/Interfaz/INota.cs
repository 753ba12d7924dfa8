/*
 * Adds discrepancy responses and a single delivery-terms entry to the document members.
 */
using AlbeNia.Ubl2.Cac;

namespace AlbeNia.UBL2.Interfaz
{
    public interface INota:IElectronicDocument
    {
        ResponseType[] DiscrepancyResponse { get; set; }

        DeliveryTermsType DeliveryTerms { get; set; }
    }
}
