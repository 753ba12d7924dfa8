/*
 * Fills one invoice line, selected by index i, from parallel per-line collections held in xmlData,
 * where entry i of each collection belongs to the same line. Each part of the line is read from
 * entry i and built through the Crear helpers: the ID, the extension amount, the allowance or
 * charge, the price, the note, the pricing reference, the taxes and the item data. Most blocks run
 * only when their collection passes EsListaValida(true). ElementAtOrDefault returns null when a
 * collection is shorter than i+1, so gaps become null arguments rather than errors. Any exception
 * is caught and reported through Eventos.ProcesarEventos, which leaves the line filled only up to
 * the failing step.
 */
using Dapper;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;
using AlbeNia.Ubl2;
using AlbeNia.Ubl2.Cac;
using AlbeNia.Ubl2.Ext;
using AlbeNia.Ubl2.Udt;
using AlbeNia.UBL2.Interfaz;
using System;
using System.Globalization;
using System.Linq;

namespace AlbeNia.LibreriaC.FEVP
{
    public partial class BuildFevpXmlNew
    {
        #region Métodos principales

        /// <summary>
        /// Writes into the caller's lineaDetalle instead of returning a value; i is the zero-based
        /// position of this line in every per-line collection of xmlData.
        /// </summary>
        private void LineaDetalles(ILineaDetalles lineaDetalle, int i)
        {
            try
            {
                #region detalle de linea

                lineaDetalle.ID = xmlData?.InvoiceLineID?.ElementAtOrDefault(i);

                #region invoiceLineSchemeID
                // schemeID is a member of the ID object, so it can only be set after the ID
                // assignment above.
                lineaDetalle.ID.schemeID = xmlData?.InvoiceLineSchemeID?.ElementAtOrDefault(i);
                #endregion invoiceLineSchemeID

                // The amount is tagged with the document-level currency, so every monetary value
                // on the line shares that one currency code.
                lineaDetalle.LineExtensionAmount = CrearAmount(xmlData?.DocumentCurrencyCode, xmlData?.ILLineExtensionAmountValue.ElementAtOrDefault(i));

                #region Allowance Charge

                // When xmlData or the collection is null, Count is a null int?, and i < null
                // evaluates to false, so the block is skipped. Comparing the bool? result to true
                // likewise treats null as false.
                if (i < xmlData?.ILAllowanceChargeIndicator?.Count
                    && xmlData?.ILAllowanceChargeBaseAmountValue?.EsListaValida(true) == true)
                {
                    // The third argument is passed as null on purpose for invoice lines; the other
                    // values all come from entry i of their own collections.
                    lineaDetalle.AllowanceCharge = CrearAlllowanceChargeInvoiceLine(
                                        xmlData?.ILAllowanceChargeID?.ElementAtOrDefault(i),
                                        xmlData?.ILAllowanceChargeIndicator?.ElementAtOrDefault(i),
                                        null,
                                        xmlData?.ILAllowanceChargeReason?.ElementAtOrDefault(i),
                                        xmlData?.ILAllowanceChargeMultiplierFactorNumeric?.ElementAtOrDefault(i),
                                        xmlData?.ILAllowanceChargeAmountValue?.ElementAtOrDefault(i),
                                        xmlData?.ILAllowanceChargeBaseAmountValue?.ElementAtOrDefault(i),
                                        xmlData?.DocumentCurrencyCode);
                }

                #endregion Allowance Charge

                #region Price

                if (xmlData?.ILPriceAmountValue?.EsListaValida(true) == true)
                {
                    string yP = xmlData?.ILPriceAmountValue?.ElementAtOrDefault(i);
                    // A missing unit code falls back to "ZZ", but the quantity value itself may
                    // still be null.
                    string yq = xmlData?.ILBaseQuantityUnitCode?.ElementAtOrDefault(i) ?? "ZZ";
                    string yr = xmlData?.ILBaseQuantityValue?.ElementAtOrDefault(i);

                    // The price amount uses the document currency, and the base quantity pairs the
                    // unit code with its value.
                    lineaDetalle.Price = new PriceType()
                    {
                        PriceAmount = CrearAmount(xmlData?.DocumentCurrencyCode, yP),
                        BaseQuantity = CerateInvoiceQuantity(yq, yr)
                    };
                }


                #endregion Price

                #region Notas

                // The note is set to null, not left untouched, when the note collection does not
                // validate.
                lineaDetalle.Note = xmlData?.ILNote.EsListaValida(true) == true ? CrearNote(xmlData?.ILNote?.ElementAtOrDefault(i)) : null;

                #endregion Notas

                #region pricing reference

                // Runs when either collection validates, so the other value may arrive as null in
                // the helper.
                if (xmlData?.ILAlternativeConditionPricePriceAmount?.EsListaValida(true) == true
                    || xmlData?.ILAlternativeConditionPriceTypeCode?.EsListaValida(true) == true)
                {
                    lineaDetalle.PricingReference = CrearPricingReference(
                                                                    xmlData?.DocumentCurrencyCode,
                                                                    xmlData?.ILAlternativeConditionPricePriceAmount?.ElementAtOrDefault(i),
                                                                    xmlData?.ILAlternativeConditionPriceTypeCode?.ElementAtOrDefault(i));
                }

                #endregion pricing reference

                #region Impuestos

                if (xmlData?.ILTaxAmountValue.EsListaValida(true) == true)
                {
                    // Every tax field is taken from entry i of its own collection. The per-unit,
                    // rounding and scheme values can each be null when their collection is shorter
                    // than the line count.
                    lineaDetalle.TaxTotal = CrearTaxTotal(
                                                xmlData?.ILTaxAmountValue?.ElementAtOrDefault(i),
                                                xmlData?.ILTSTaxableAmountValue?.ElementAtOrDefault(i),
                                                xmlData?.ILTSTaxAmountValue?.ElementAtOrDefault(i),
                                                xmlData?.ILSPercent?.ElementAtOrDefault(i),
                                                xmlData?.ILTSTaxSchemeID?.ElementAtOrDefault(i),
                                                xmlData?.ILTSTaxSchemeName?.ElementAtOrDefault(i),
                                                xmlData?.ILTSBaseUnitMeasure?.ElementAtOrDefault(i),
                                                xmlData?.ILTSunitCode?.ElementAtOrDefault(i),
                                                xmlData?.ILTSPerUnitAmount?.ElementAtOrDefault(i),
                                                xmlData?.DocumentCurrencyCode,
                                                xmlData?.ILRoundingAmount?.ElementAtOrDefault(i)
                                                );
                }

                #endregion Impuestos

                #region Item

                // The item is created unconditionally, so the assignments that follow never
                // dereference a null Item.
                lineaDetalle.Item = new ItemType();

                #region PackSizeNumeric

                // The value is parsed with the invariant culture and NumberStyles.Number, so
                // "1,250.50" becomes 1250.50. Text that cannot be parsed leaves PackSizeNumeric at
                // its default.
                if (xmlData?.ILItemPackSizeNumeric.EsListaValida(true) == true && decimal.TryParse(xmlData?.ILItemPackSizeNumeric?.ElementAtOrDefault(i), NumberStyles.Number, CultureInfo.InvariantCulture, out decimal posiblevalor))
                {
                    lineaDetalle.Item.PackSizeNumeric = posiblevalor;
                }
                #endregion PackSizeNumeric

                #region BrandName
                // Set to null when the brand collection does not validate, even if entry i exists.
                lineaDetalle.Item.BrandName = xmlData?.ILItemBrandName?.EsListaValida(true) == true ? CrearNameType(xmlData?.ILItemBrandName?.ElementAtOrDefault(i)) : null;
                #endregion BrandName

                #region ModelName
                lineaDetalle.Item.ModelName = xmlData?.ILItemModelName.EsListaValida(true) == true ? CrearNameType(xmlData?.ILItemModelName?.ElementAtOrDefault(i)) : null;
                #endregion ModelName

                #region StandardItemIdentification

                if (xmlData?.ILItemStandardItemIdentificationID.EsListaValida(true) == true)
                {
                    string posibleId = xmlData?.ILItemStandardItemIdentificationID?.ElementAtOrDefault(i);
                    string posibleschemeName = xmlData?.ILItemStandardItemIdentificationSchemeName?.ElementAtOrDefault(i);
                    string posibleschemeID = xmlData?.ILItemStandardItemIdentificationSchemeID?.ElementAtOrDefault(i);
                    string posibleschemeAgencyID = xmlData?.ILItemStandardItemIdentificationSchemeAgencyID?.ElementAtOrDefault(i);
                    string posibleschemeAgencyName = xmlData?.ILItemStandardItemIdentificationSchemeAgencyName?.ElementAtOrDefault(i);

                    // The helper receives the ID together with its scheme and agency attributes,
                    // all from entry i.
                    IdentifierType idType = CrearIdentifierType(posibleId, posibleschemeName, posibleschemeID, posibleschemeAgencyID, posibleschemeAgencyName);

                    // When the helper returns null, the identification is also null rather than an
                    // empty wrapper.
                    lineaDetalle.Item.StandardItemIdentification = idType != null ? new ItemIdentificationType() { ID = idType } : null;
                }



                #endregion StandardItemIdentification

                #region SellersItemIdentification

                // Unlike most blocks, this one has no collection-level check. It depends only on
                // entry i of the two values.
                string posibleId2 = xmlData?.ILItemSellersItemIdentificationID?.ElementAtOrDefault(i);
                string posibleextended = xmlData?.ILItemSellersItemIdentificationExtendedID?.ElementAtOrDefault(i);
                // A non-empty ID or extended ID is enough on its own; the other may stay null.
                if (posibleId2.IsValidString() || posibleextended.IsValidString())
                {
                    lineaDetalle.Item.SellersItemIdentification = new ItemIdentificationType()
                    {
                        ID = posibleId2,
                        ExtendedID = posibleextended
                    };
                }

                #endregion SellersItemIdentification

                #region AdditionalItemProperty

                // ILIAIPName holds one collection per line. Entry i must itself be a valid
                // collection, so a line with no property names gets no AdditionalItemProperty.
                if (i < xmlData?.ILIAIPName?.Count()
                    && xmlData?.ILIAIPName?.ElementAtOrDefault(i)?.EsListaValida(true) == true)
                {
                    lineaDetalle.Item.AdditionalItemProperty = CrearItemProperty(
                                                                    xmlData?.ILIAIPName?.ElementAtOrDefault(i),
                                                                    xmlData?.ILIAIPValue?.ElementAtOrDefault(i),
                                                                    xmlData?.ILIAIPValueQuantity?.ElementAtOrDefault(i),
                                                                    xmlData?.ILIAIPUnitCode?.ElementAtOrDefault(i));
                }

                #endregion AdditionalItemProperty

                #region InformationContentProviderParty

                // The count guard keeps i inside the value collection, and the validity check
                // stops empty data from building a provider party.
                if (i < xmlData?.ILItemICPPValue?.Count
                    && xmlData?.ILItemICPPValue.EsListaValida(true) == true)
                {
                    lineaDetalle.Item.InformationContentProviderParty = CrearInformationContentProviderParty(xmlData?.ILItemICPPSchemeID?.ElementAtOrDefault(i),
                                                                                                                                                        xmlData?.ILItemICPPSchemeName?.ElementAtOrDefault(i),
                                                                                                                                                        xmlData?.ILItemICPPValue?.ElementAtOrDefault(i));
                }

                #endregion InformationContentProviderParty

                // The check is applied to entry i itself, not to the whole description collection.
                if (xmlData?.ILItemDescription?.ElementAtOrDefault(i).EsListaValida(true) == true)
                {
                    lineaDetalle.Item.Description = CrearNote(xmlData?.ILItemDescription?.ElementAtOrDefault(i));

                }
                else
                {
                    #region Estandar 1.4
                    // When there is no description, a single TextType with an empty value is
                    // written, so the line always has a Description element.
                    lineaDetalle.Item.Description = new TextType[] { new TextType { Value = string.Empty } };
                    #endregion Estandar 1.4
                }

                #endregion Item

                #endregion detalle de linea
            }
            catch (Exception e)
            {
                // The exception is swallowed after it is logged under the current document index
                // with a fixed suffix, so the caller goes on with a partially filled line.
                Eventos.ProcesarEventos(
                    RutaPrincipal.EventoFacturaElectronica,
                    string.Empty,
                    GuardarEventosProcesamiento.DocumentoIndiceAProcesar + "_ _ _ _",
                    string.Empty,
                    e.Message,
                    e.StackTrace);
            }
        }

        #endregion Métodos principales
    }
}
