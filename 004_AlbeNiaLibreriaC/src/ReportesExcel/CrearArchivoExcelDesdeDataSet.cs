/*
 * Builds an Excel .xls workbook with NPOI's HSSF model, one sheet per DataSet, named by its
 * dictionary key. GenearArchivoExcel first sets the company and subject metadata, then calls
 * CrearLogistico for each entry to add and fill a sheet. It then passes the target path to
 * MoverYEliminarArchivos.EliminarArchivo and writes the workbook there through
 * OperacionesComunes.WriteToFile. The workbook is an instance field shared by both methods, so
 * sheets from every call on one instance collect in that same workbook. Errors are caught and
 * their message is kept in Mensaje.
 */
using System;
using System.Collections.Generic;
using System.Data;
using NPOI.HPSF;
using NPOI.HSSF.UserModel;
using NPOI.POIFS.FileSystem;
using NPOI.SS.UserModel;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;

namespace AlbeNia.LibreriaC.ReportesExcel
{
    public class CrearArchivoExcelDesdeDataSet
    {
        private readonly OperacionesComunes OperacionesComunes = new OperacionesComunes();
        private readonly ProcesarEventos Eventos = new ProcesarEventos();
        /// <summary>
        /// One workbook per instance; every sheet created by CrearLogistico is added to it.
        /// </summary>
        private readonly HSSFWorkbook hssfworkbook = new HSSFWorkbook();
        /// <summary>
        /// Holds the output path after a successful write, or the message of the last exception
        /// caught.
        /// </summary>
        string Mensaje = "";

        public void GenearArchivoExcel(Dictionary<string, DataSet> ConjuntoDatosResultadoParaReportesEcxel, string Empresa, string archivo)
        {
            DocumentSummaryInformation dsi = PropertySetFactory.CreateDocumentSummaryInformation();
            dsi.Company = Empresa;
            hssfworkbook.DocumentSummaryInformation = dsi;

            SummaryInformation si = PropertySetFactory.CreateSummaryInformation();
            si.Subject = Empresa + " - AlbeNiaAdaptador";
            hssfworkbook.SummaryInformation = si;

            try
            {
                int HistorialPorTipoDeReporet = 0;
                // Each dictionary entry becomes one sheet, created in the order the dictionary is
                // enumerated.
                foreach (var dataSet in ConjuntoDatosResultadoParaReportesEcxel)
                {
                    CrearLogistico(dataSet.Value, dataSet.Key);
                    HistorialPorTipoDeReporet++;
                }

                // The target path is passed to EliminarArchivo before writing, and only after
                // every sheet has been built.
                MoverYEliminarArchivos.EliminarArchivo(archivo);
                OperacionesComunes.WriteToFile(archivo, hssfworkbook);
                Mensaje = archivo;
            }
            catch (Exception e)
            {
                // Errors are logged as EventoError, and Mensaje gets the error text instead of the
                // path.
                Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", $"_ _ _ _ _ _", null, e.Message, e.StackTrace);
                Mensaje = e.Message;
            }
        }

        /// <summary>
        /// Writes a header at row 0 from the column names of Tables[0], and data from the table
        /// named "EjecucionSelect" starting at row 2. Any exception, such as a missing table, is
        /// caught into Mensaje, and the sheet keeps whatever was added before the failure.
        /// </summary>
        private void CrearLogistico(DataSet conjuntoDatosResultado, string nombreHoja)
        {
            try
            {
                ICell cell;
                // The 10-point font f is used for data cells, and f1 for headers.
                IFont f = hssfworkbook.CreateFont();
                f.FontHeightInPoints = 10;

                IFont fbold = hssfworkbook.CreateFont();
                fbold.FontHeightInPoints = 14;

                IFont f1 = hssfworkbook.CreateFont();
                f1.Color = 10;
                f1.FontHeightInPoints = 12;

                ICellStyle cellBorder = hssfworkbook.CreateCellStyle();
                cellBorder.SetFont(f);

                ICellStyle cellBoldBorder = hssfworkbook.CreateCellStyle();
                // The header style sets a LightOrange fill background and font f1.
                cellBoldBorder.FillBackgroundColor = IndexedColors.LightOrange.Index;
                cellBoldBorder.SetFont(f1);

                ISheet sheet = hssfworkbook.CreateSheet(nombreHoja);
                sheet.TabColorIndex = 10;

                IRow row = sheet.CreateRow(0);

                // The header columns come from Tables[0], while the rows come from
                // "EjecucionSelect". They match only when that table is the first one, or has the
                // same columns.
                for (var k = 0; k <= conjuntoDatosResultado.Tables[0].Columns.Count - 1; k++)
                {
                    // Two trailing spaces are added to each name, which widens the column sized by
                    // AutoSizeColumn just below.
                    string val = conjuntoDatosResultado.Tables[0].Columns[k].ColumnName + "  ";
                    cell = row.CreateCell(k);
                    cell.SetCellValue(val);
                    cell.CellStyle = cellBoldBorder;

                    sheet.AutoSizeColumn(k);
                }

                // Starting at 2 leaves row index 1 empty between the header and the data.
                int RowPos = 2;
                foreach (DataRow f2 in conjuntoDatosResultado.Tables["EjecucionSelect"].Rows)
                {
                    row = sheet.CreateRow(RowPos);

                    for (var k = 0; k < f2.ItemArray.Length; k++)
                    {
                        cell = row.CreateCell(k);
                        // Every value is written as text through ToString, so a DBNull becomes an
                        // empty cell.
                        cell.SetCellValue(f2[k].ToString());
                        cell.CellStyle = cellBorder;
                    }

                    RowPos++;
                }

                // Resizes columns 0 to 17 again after the data is written. Any column past 17
                // keeps only the width set from its header.
                sheet.AutoSizeColumn(0);
                sheet.AutoSizeColumn(1);
                sheet.AutoSizeColumn(2);
                sheet.AutoSizeColumn(3);
                sheet.AutoSizeColumn(4);
                sheet.AutoSizeColumn(5);
                sheet.AutoSizeColumn(6);
                sheet.AutoSizeColumn(7);
                sheet.AutoSizeColumn(8);
                sheet.AutoSizeColumn(9);
                sheet.AutoSizeColumn(10);
                sheet.AutoSizeColumn(11);
                sheet.AutoSizeColumn(12);
                sheet.AutoSizeColumn(13);
                sheet.AutoSizeColumn(14);
                sheet.AutoSizeColumn(15);
                sheet.AutoSizeColumn(16);
                sheet.AutoSizeColumn(17);
            }
            catch (Exception e)
            {
                Mensaje = e.Message;
            }
        }
    }
}
