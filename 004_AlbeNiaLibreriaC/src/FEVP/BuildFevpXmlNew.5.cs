using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;
using AlbeNia.Ubl2.Cac;
using AlbeNia.Ubl2.Udt;
using AlbeNia.UBL2.Interfaz;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace AlbeNia.LibreriaC.FEVP
{
    /// <summary>
    /// Estructura de la forma XML que sera usada para generar o imprimir la factura electronica
    /// </summary>
    public partial class BuildFevpXmlNew
    {
        /// <summary>
        ///   Detalle general de impuesto de la línea de factura
        /// </summary>
        private TaxTotalType[] CrearTaxTotal(List<string> taxAmount, List<string> taxableAmount, List<string> taxSubtotalTaxAmount, List<string> categoryPercent, List<string> taxShemeID, List<string> taxSchemeName, List<string> baseUnitMeasure, List<string> unitCode, List<string> perUnitAmount, string currencyID, List<string> roundingAmount = null)
        {
            // This returns null when taxAmount fails EsListaValida(true). One TaxTotal is created
            // per taxAmount entry.
            if (taxAmount.EsListaValida(true) == false) return null;

            TaxTotalType[] taxTotal = new TaxTotalType[taxAmount.Count];
            try
            {
                for (int i = 0; i < taxTotal.Length; i++)
                {
                    // When roundingAmount is missing or too short, the rounding amount defaults to
                    // "0.00". Any minus sign is stripped, so -1.50 is written as 1.50.
                    string roundingAmt = ((roundingAmount != null) ? (roundingAmount.ElementAtOrDefault(i) ?? "0.00") : "0.00");
                    taxTotal[i] = new TaxTotalType
                    {
                        TaxAmount = CrearAmount(currencyID, taxAmount?.ElementAtOrDefault(i)),
                        RoundingAmount = CrearAmount(currencyID, roundingAmt.Replace("-", "").Trim()),
                    };
                }

                List<TaxSubtotalType> subtotals = new List<TaxSubtotalType>();
                // This loop is driven by taxSubtotalTaxAmount. The other lists may be shorter or
                // null, and ElementAtOrDefault then yields null for them.
                for (int i = 0; i < taxSubtotalTaxAmount.Count; i++)
                {
                    string taxableAmt = taxableAmount?.ElementAtOrDefault(i);
                    string taxSubTotalAmt = taxSubtotalTaxAmount?.ElementAtOrDefault(i);
                    string catPercent = categoryPercent?.ElementAtOrDefault(i);
                    string shemeid = taxShemeID?.ElementAtOrDefault(i);
                    string shemename = taxSchemeName?.ElementAtOrDefault(i);
                    string unitC = unitCode?.ElementAtOrDefault(i);
                    // An unparseable or missing base unit measure becomes 0. Parsing uses the
                    // invariant culture, so "1,000.5" reads as 1000.5.
                    decimal baseUnitMsr = (decimal.TryParse(baseUnitMeasure?.ElementAtOrDefault(i), NumberStyles.Number, CultureInfo.InvariantCulture, out decimal result))
                        ? result : Convert.ToDecimal(0.00m, CultureInfo.InvariantCulture);
                    string perUnitAmt = perUnitAmount?.ElementAtOrDefault(i);

                    // A subtotal is built only when at least one amount is present and the pair is
                    // not exactly "0.00"/"0.00". The text comparison is literal, so "0" or "0.000"
                    // still produce a subtotal. A skipped row adds null to keep positions aligned.
                    if ((string.IsNullOrWhiteSpace(taxableAmt) == false || string.IsNullOrWhiteSpace(taxSubTotalAmt) == false) &&
                         (taxableAmt != "0.00" || taxSubTotalAmt != "0.00"))
                    {
                        TaxSubtotalType subtotal = CrearTaxSubtotalCompelto(taxableAmt, taxSubTotalAmt, catPercent, shemeid, shemename,
                                                                    unitC, baseUnitMsr, perUnitAmt, currencyID);
                        subtotals.Add(subtotal);
                    }
                    else subtotals.Add(null);
                }
                List<List<TaxSubtotalType>> subtotalsTaxes = new List<List<TaxSubtotalType>>();

                foreach (TaxSubtotalType subtotalIndex in subtotals)
                {
                    bool encontrado = false;
                    for (int i = 0; i < subtotalsTaxes.Count; i++)
                    {
                        List<TaxSubtotalType> taxSubtotales = subtotalsTaxes[i];

                        // Subtotals are grouped by TaxScheme ID. A null subtotal has a null ID, so
                        // it matches any earlier group whose first element also has a null ID,
                        // including a group that holds only null.
                        if (taxSubtotales?.ElementAtOrDefault(0)?.TaxCategory?.TaxScheme?.ID?.Value == subtotalIndex?.TaxCategory?.TaxScheme?.ID?.Value)
                        {
                            subtotalsTaxes[i].Add(subtotalIndex);
                            encontrado = true;
                            // Each match also appends a list holding only null, so subtotalsTaxes
                            // stays index-aligned with taxTotal by growing one entry per subtotal;
                            // the all-null check below then drops the TaxTotal at that position.
                            subtotalsTaxes.Add(new List<TaxSubtotalType> { null }); // truco burdo para indicar que no se debe realizar agrupacion
                            break;
                        }
                    }
                    if (!encontrado)
                    {
                        subtotalsTaxes.Add(new List<TaxSubtotalType> { subtotalIndex });
                    }
                }

                // integrar la lista de Tax agrupada con el listado de subtotales
                for (int i = 0; i < taxTotal.Length; i++)
                {
                    TaxTotalType taxitem = taxTotal[i];
                    int index = i;
                    // This assigns by position. TaxTotal i receives group i, and any TaxTotal
                    // beyond the number of groups gets no subtotals, so it is nulled just below.
                    taxitem.TaxSubtotal = index < (subtotalsTaxes?.Count()) ? subtotalsTaxes[i].ToArray() : null;

                    // Integrar la lista de subtotales iniciales para controlar en caso que sea nula
                    TaxSubtotalType[] subTotalesInit = taxTotal?.ElementAtOrDefault(i)?.TaxSubtotal;
                    // A TaxTotal whose subtotal array is missing or contains only nulls is set to
                    // null. This covers skipped zero lines and the placeholder lists added when a
                    // subtotal is grouped.
                    if (subTotalesInit == null || subTotalesInit.Count(tax => tax == null) == subTotalesInit.Length)
                    {
                        taxTotal[i] = null;
                    }
                }
            }
            catch (Exception error)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", "_ _ _ _", "",
                                     error.Message, error.StackTrace, "", "", "", "", "", "");
            }

            // The method returns null rather than an array of nulls when nothing survives. An
            // exception caught above also lands here, leaving whatever taxTotal entries were
            // already built.
            return (taxTotal.Any(tax => tax != null)) ? taxTotal : null;
        }// CrearTaxTotal

        #region Métodos de TaxTotal

        /// <summary>
        ///   Crear detalle total del documento por tipo de impuesto
        /// </summary>
        private TaxSubtotalType CrearTaxSubtotalCompelto(string taxableAmount, string taxAmount, string categoryPercent, string taxShemeID, string taxSchemeName, string unitCode, decimal baseUnitMeasure, string perUnitAmount, string currencyID)
        {
            // On failure this logs with the current document index and returns null, which the
            // caller treats the same as a skipped row.
            try
            {
                TaxSubtotalType taxSubtotal = CrearTaxSubtotal(taxableAmount, taxAmount, categoryPercent, taxShemeID, taxSchemeName, currencyID);

                // BaseUnitMeasure is emitted only when a unit code is given. Without one, the
                // parsed measure value is dropped.
                taxSubtotal.BaseUnitMeasure = unitCode == null ? null : new MeasureType
                {
                    unitCode = unitCode,
                    Value = baseUnitMeasure,
                };
                taxSubtotal.PerUnitAmount = perUnitAmount != null ? CrearAmount(currencyID, perUnitAmount) : null;

                return taxSubtotal;
            }
            catch (Exception error)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", "",
                                     error.Message, error.StackTrace, "", "", "", "", "", "");
            }
            return null;
        }

        /// <summary>
        ///   Crear detalle necesario del impuesto
        /// </summary>
        private TaxSubtotalType CrearTaxSubtotal(string taxableAmountValue, string taxAmountValue, string taxCategoryPercent, string taxCategorySchemeID, string taxCategorySchemeName, string currencyID)
        {
            TaxSubtotalType taxSubtotal = null;
            try
            {
                // If building fails, the error is logged and null is returned, so callers must
                // accept a null subtotal.
                taxSubtotal = new TaxSubtotalType
                {
                    TaxableAmount = CrearAmount(currencyID, taxableAmountValue),
                    TaxAmount = CrearAmount(currencyID, taxAmountValue),
                    TaxCategory = CrearTaxCategoty(taxCategoryPercent, taxCategorySchemeID, taxCategorySchemeName),
                };
            }
            catch (Exception error)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", "",
                                     error.Message, error.StackTrace, "", "", "", "", "", "");
            }
            return taxSubtotal;
        }// CrearTaxSubtotal

        /// <summary>
        ///   Detalle del tipo de impuesto
        /// </summary>
        private TaxCategoryType CrearTaxCategoty(string percent, string id, string name)
        {
            // No category is created when percent, id and name are all null. A category with only
            // a percent is still built, with a possibly null scheme.
            if (percent == null && id == null && name == null) return null;
            try
            {
                // The name is resolved before the scheme is built, so a missing name is filled
                // from the code table.
                name = GetTaxNameByCode(id, name);
                TaxCategoryType taxCategory = new TaxCategoryType()
                {
                    TaxScheme = CrearTaxScheme(id, name)
                };
                if (percent != null)
                {
                    // Percent is parsed with the invariant culture. Text such as "19,00" throws
                    // and is logged, and the whole category becomes null.
                    taxCategory.Percent = (PercentType)Convert.ToDecimal(percent, CultureInfo.InvariantCulture);
                }
                return taxCategory;
            }
            catch (Exception error)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", "",
                                     error.Message, error.StackTrace, "", "", "", "", "", "");
            }

            return null;
        } // CrearTaxCategoty

        /// <summary>
        ///   Detalle del tipo de impuesto
        /// </summary>
        private TaxSchemeType CrearTaxScheme(string id, string name)
        {
            // A scheme is created when at least one of ID or name is a valid string.
            if (id.IsValidString() == false && name.IsValidString() == false) return null;

            var taxType = new TaxSchemeType
            {
                ID = (IdentifierType)id,
                Name = (NameType)name,
            };

            return taxType;
        }// CrearTaxScheme

        /// <summary>
        ///   Descripcion del tipo de tax 
        /// </summary>
        private string GetTaxNameByCode(string taxSchemeID, string taxSchemeName)
        {
            // agregados por error en *7.28 por falta de * en Codigo de impuesto no verificado en movimientos
            if (taxSchemeID.IsValidString() && taxSchemeName.IsValidString() == false)
            {
                // The table is consulted only when the ID is valid and the name is not. An
                // explicit name always wins. An unlisted code returns null, so the scheme then has
                // no name.
                switch (taxSchemeID)
                {
                    case "01": return ("IVA");   //               -valida como impuesto de tabla de tributos	ZZZ
                    case "02": return ("IC");    // IC             - valida como impuesto de tabla de tributos	ZZZ
                    case "03": return ("ICA");   // ICA            - valida como impuesto de tabla de tributos	ZZZ
                    case "04": return ("INC");   // INC            - valida como impuesto de tabla de tributos	ZZZ
                    case "05": return ("ReteIVA");    // ReteIVA   - sale en la impresion de PDF pero no está  en el estandar de la Resolucion 00042-20202-COVID19-020440
                    case "06": return ("ReteRenta");  // ReteRenta - sale en la impresion de PDF pero no está  en el estandar de la Resolucion 00042-20202-COVID19-020440
                    case "07": return ("ReteICA");    // ReteICA   - sale en la impresion de PDF pero no está  en el estandar de la Resolucion 00042-20202-COVID19-020440
                    case "08": return ("IC Porcentual"); // IC  porcentual     - 20210425 v1.7.9
                    case "20": return ("FtoHorticultura");    // FtoHorticultura      -valida como impuesto de tabla de tributos	ZZZ
                    case "21": return ("Timbre");             // Timbre               -valida como impuesto de tabla de tributos	ZZZ
                    case "22": return ("INC Bolsas");		  // INC Bolsas           -valida como impuesto de tabla de tributos	ZZZ
                    case "23": return ("INCarbono");          // INCarbono            -valida como impuesto de tabla de tributos	ZZZ
                    case "24": return ("INCombustibles");     // INCombustibles       -valida como impuesto de tabla de tributos	ZZZ
                    case "25": return ("Sobretasa Combustibles"); // Sobretasa Combustibles-valida como impuesto de tabla de tributos       ZZZ
                    case "26": return ("Sordicom");           // Sordicom             -valida como impuesto de tabla de tributos	ZZZ
                    case "30": return ("IC Datos");           // IC Datos             -valida como impuesto de tabla de tributos	ZZZ
                    default: return null;
                }
            }

            return taxSchemeName;
        }

        #endregion

        #region Métodos por Tipo de documentos

        /// <summary>
        /// Informacion de la factura
        /// </summary>
        private void InvoiceLine(IInvoiceLineType[] invoiceLine)
        {
            for (int i = 0; i < invoiceLine?.Length; i++)
            {
                // The try block sits inside the loop, so a failing line is logged and the
                // remaining lines are still built. The failed entry may keep the value it had
                // before.
                try
                {
                    // The unit code comes from the invoiced-quantity list, then the base-quantity
                    // list, and finally defaults to "ZZ".
                    string unitCode = xmlData?.ILInvoicedQuantityUnitCode?.ElementAtOrDefault(i)
                                     ?? xmlData?.ILBaseQuantityUnitCode?.ElementAtOrDefault(i)
                                     ?? "ZZ"; // UN/ECE rec 20 values of base unit measure quantities.
                    invoiceLine[i] = new InvoiceLineType
                    {
                        InvoicedQuantity = CerateInvoiceQuantity(unitCode, xmlData?.ILInvoicedQuantityValue?.ElementAtOrDefault(i)),
                    };

                    // Withholding taxes are added only when the withholding tax-amount list as a
                    // whole is valid. Each line then takes its own i-th inner lists, which may be
                    // null; if the inner taxAmount list is null, CrearTaxTotal returns null.
                    if (xmlData?.ILWTTTaxAmountValue?.EsListaValida(true) == true)
                    {
                        invoiceLine[i].WithholdingTaxTotal = CrearTaxTotal(xmlData?.ILWTTTaxAmountValue?.ElementAtOrDefault(i), xmlData?.ILWTTTSTaxableAmountValue?.ElementAtOrDefault(i), xmlData?.ILWTTTSTaxAmountValue?.ElementAtOrDefault(i), xmlData?.ILWTTSPercent?.ElementAtOrDefault(i),
                                                                   xmlData?.ILWTTTSTaxSchemeID?.ElementAtOrDefault(i), xmlData?.ILWTTTSTaxSchemeName?.ElementAtOrDefault(i), null, null, null
                                                                  , xmlData?.DocumentCurrencyCode);
                    }

                    LineaDetalles(invoiceLine[i], i);
                }
                catch (Exception error)
                {
                    Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", "_ _ _ _", "",
                                         error.Message, error.StackTrace, "", "", "", "", "", "");
                }
            }
        }// InvoiceLine

        /// <summary>
        /// Notas de crédito
        /// </summary>
        private void CreditNoteLineType(ICreditNoteLineType[] creditNoteLine)
        {
            // Here the try block wraps the whole loop, so one failing credit note line stops all
            // the following lines, unlike invoice and debit note lines.
            try
            {
                for (int i = 0; i < creditNoteLine?.Length; i++)
                {
                    creditNoteLine[i] = new CreditNoteLineType
                    {
                        CreditedQuantity = CerateInvoiceQuantity(xmlData?.ILInvoicedQuantityUnitCode.ElementAtOrDefault(i),
                                                                 xmlData?.ILInvoicedQuantityValue.ElementAtOrDefault(i)),
                    };

                    LineaDetalles(creditNoteLine[i],i);
                }
            }
            catch (Exception error)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", $"{GuardarEventosProcesamiento.DocumentoIndiceAProcesar}_ _ _ _", "",
                               error.Message, error.StackTrace, "", "", "", "", "", "");
            }
        } // CreditNoteLineType

        /// <summary>
        /// Notas debito
        /// </summary>
        private void DebitNoteLineType(IDebitNoteLineType[] debitNoteLine)
        {
            // Each debit note line is built in its own try block, so one error does not stop the
            // rest.
            for (int i = 0; i < debitNoteLine?.Length; i++)
            {
                try
                {
                    debitNoteLine[i] = new DebitNoteLineType
                    {
                        DebitedQuantity = CerateInvoiceQuantity(xmlData?.ILInvoicedQuantityUnitCode.ElementAtOrDefault(i),
                                                                 xmlData?.ILInvoicedQuantityValue.ElementAtOrDefault(i)),
                    };

                    LineaDetalles(debitNoteLine[i], i);
                }
                catch (Exception error)
                {
                    Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", "_ _ _ _", "",
                                         error.Message, error.StackTrace, "", "", "", "", "", "");
                }
            }
        } // DebitNoteLineType

        #endregion
    } // BuildFevpXmlNew
} // LibreriaC.FEVP
