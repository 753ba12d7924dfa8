/*
 * Reads Excel workbooks through the ACE OLE DB provider and flattens every data row into one
 * string in which each cell value is preceded by "|". CargarDatosExcel finds sheets through the
 * connection's table schema and reads either all of them or the one requested.
 * CargarDatosExcelHojaPredeter builds the sheet query from the given name directly. HDR=YES takes
 * the first sheet row as column names, so that row is not returned as data, and IMEX=1 asks the
 * driver to read mixed-type columns as text.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;

namespace AlbeNia.BaseDatos {
    public class ConectarExcel {
        /// <summary>
        /// With hoja empty, every table is read except "_xlnm#_FilterDatabase". Otherwise only
        /// tables whose name minus "$" equals hoja are read, so hoja "Ventas" matches the entry
        /// "Ventas$". Errors go to the console, and the rows gathered so far are still returned as
        /// an ArrayList.
        /// </summary>
        public IEnumerable CargarDatosExcel(string libroExcel, string hoja = "") {
            List<string> registroExcel = null;
            string StrConn = "provider=Microsoft.ACE.OLEDB.12.0;Data Source='" + libroExcel + "';";
            StrConn += "Extended Properties='Excel 12.0;HDR=YES;IMEX=1'";
            registroExcel = new List<string>();

            using (OleDbConnection con = new OleDbConnection(StrConn)) {
                try {
                    con.Open();
                    DataTable ShemaTable = con.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, null);
                    if (ShemaTable != null && ShemaTable.Rows.Count > 0) {
                        DataSet ds = new DataSet();
                        foreach (DataRow row in ShemaTable.Rows) {
                            // The shared DataSet is cleared for each sheet because Fill into the
                            // same "select" table would otherwise add this sheet's rows after the
                            // previous sheet's.
                            ds.Clear();
                            String tableName = row["table_name"].ToString();

                            if ((hoja == string.Empty && tableName != "_xlnm#_FilterDatabase") || tableName.Replace("$", "") == hoja) {
                                string query = "SELECT * FROM [" + tableName + "]";
                                using (OleDbDataAdapter da = new OleDbDataAdapter(query, con)) {
                                    da.Fill(ds, "select");
                                    System.Text.StringBuilder sb = new System.Text.StringBuilder();
                                    foreach (DataRow item in ds.Tables["select"].Rows) {
                                        foreach (var col in item.ItemArray) {
                                            // A row with cells "A" and 5 becomes "|A|5". Empty
                                            // cells still add a bare "|", so column positions are
                                            // kept.
                                            sb.Append("|" + col);
                                        }
                                        registroExcel.Add(sb.ToString());
                                        sb.Clear();
                                    }
                                }
                            }
                        }
                    }
                }
                catch (Exception e) {
                    Console.WriteLine(e.Message);
                }
            }

            return new ArrayList(registroExcel);
        }

        public List<string> CargarDatosExcelHojaPredeter(string hoja, string libroExcel) {

            string StrConn = "provider=Microsoft.ACE.OLEDB.12.0;Data Source='" + libroExcel + "';";
            StrConn += "Extended Properties='Excel 12.0;HDR=YES;IMEX=1'";
            List<string> registroExcel = new List<string>();

            using (OleDbConnection con = new OleDbConnection(StrConn)) {
                try {
                    con.Open();

                    DataTable ShemaTable = con.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, null);
                    if (ShemaTable != null && ShemaTable.Rows.Count > 0) {
                        // "]" is dropped so the name cannot close the bracket early, and "$" is
                        // appended to address the sheet: hoja "Datos" gives [Datos$], and a null
                        // hoja gives [$].
                        string tableName = (hoja ?? string.Empty).Replace("]", "") + "$";
                        string query = "SELECT * FROM [" + tableName + "]";
                        using (OleDbDataAdapter da = new OleDbDataAdapter(query, con)) {
                            DataSet ds = new DataSet();
                            da.Fill(ds, "select");
                            System.Text.StringBuilder sb = new System.Text.StringBuilder();
                            foreach (DataRow item in ds.Tables["select"].Rows) {
                                foreach (var col in item.ItemArray) {
                                    sb.Append('|').Append(col);
                                }
                                registroExcel.Add(sb.ToString());
                                sb.Clear();
                            }
                        }
                    }
                }
                catch (Exception e) {
                    // Failures are not thrown. The message and stack trace come back as list
                    // entries after any rows already read, mixed in with the data lines.
                    registroExcel.Add(e.Message);
                    registroExcel.Add(e.StackTrace);
                }
            }

            return registroExcel;
        }

    }

}
