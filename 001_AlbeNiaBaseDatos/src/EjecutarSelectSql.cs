/*
 * Runs a query and returns its rows in a DataSet whose table is named "EjecucionSelect". The
 * connection string carries an engine tag such as "Oracle|". It can be passed as a second argument
 * or embedded in the query text ahead of "|&". SeleccionarSelect picks an executor by tag:
 * SqlClient, OLE DB, MySqlConnector, SQLite, the managed Oracle client or SAP HANA. Each executor
 * strips the tag with QuitarCaracteresBD, fills the DataSet through a data adapter and disposes
 * the connection. Failures are written to the console and never thrown, so callers may receive a
 * DataSet without an "EjecucionSelect" table.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.Data.Odbc;
using System.Data.SqlClient;

using MySqlConnector;
using System.Data.SQLite;
using Oracle.ManagedDataAccess.Client;
using Sap.Data.Hana;

namespace AlbeNia.BaseDatos {
    public class EjecutarSelectSql {
        /// <summary>
        /// Tags with no case, and strings with no "|", go to the OLE DB executor, so an untagged
        /// OLE DB string works. The insert and delete classes instead return "" for unknown tags.
        /// </summary>
        public DataSet SeleccionarSelect(string sentenciaSQL, String conexionProcesos = "") {

            // Example: "SQlite|Data Source=a.db |& SELECT * FROM t" sets conexionProcesos to
            // "SQlite|Data Source=a.db" and sentenciaSQL to "SELECT * FROM t", replacing any
            // conexionProcesos argument. Text after a second "|&" is dropped. A null query throws
            // here, outside the try.
            if (sentenciaSQL.Contains("|&")) {
                conexionProcesos = sentenciaSQL.Split(new string[] { "|&" }, StringSplitOptions.None)[0].Trim();
                sentenciaSQL = sentenciaSQL.Split(new string[] { "|&" }, StringSplitOptions.None)[1].Trim();
            }

            // With the default "" and no "|&" in the query, the tag is "". The default branch then
            // hands an empty string to OleDbConnection, whose Open fails; the outer catch logs the
            // error and an empty DataSet comes back.
            string[] servidorDB = conexionProcesos.Split('|');

            DataSet ds = new DataSet();
            try {
                switch (servidorDB[0]) {
                    case "SQLServer SA":
                        ds = EjecutarSelect(sentenciaSQL, conexionProcesos);
                        break;
                    case "SQLServer CA":
                        ds = EjecutarSelect(sentenciaSQL, conexionProcesos);
                        break;
                    case "SQLServer 2000":
                        ds = EjecutarSelect(sentenciaSQL, conexionProcesos);
                        break;
                    case "SQLServer 2003":
                        ds = EjecutarSelect(sentenciaSQL, conexionProcesos);
                        break;
                    case "SQLServer 2005":
                        ds = EjecutarSelect(sentenciaSQL, conexionProcesos);
                        break;
                    case "SQLServer 2008":
                        ds = EjecutarSelect(sentenciaSQL, conexionProcesos);
                        break;
                    case "SQLCE":
                        ds = EjecutarSelectOledb(sentenciaSQL, conexionProcesos);
                        break;
                    case "MySQL":
                        ds = EjecutarSelectMySQL(sentenciaSQL, conexionProcesos);
                        break;
                    case "MySQL CA":
                        ds = EjecutarSelectMySQL(sentenciaSQL, conexionProcesos);
                        break;
                    case "MySQL SA":
                        ds = EjecutarSelectMySQL(sentenciaSQL, conexionProcesos);
                        break;
                    case "Oracle":
                        ds = EjecutarSelectOracle(sentenciaSQL, conexionProcesos);
                        break;
                    case "SQlite":
                        ds = EjecutarSelectSqlite(sentenciaSQL, conexionProcesos);
                        break;
                    case "HANA":
                        ds = EjecutarSelectHANA(sentenciaSQL, conexionProcesos);
                        break;
                    case "Access":
                    case "Excel":
                    case "DSN":
                        ds = EjecutarSelectOledb(sentenciaSQL, conexionProcesos);
                        break;
                    default:
                        ds = EjecutarSelectOledb(sentenciaSQL, conexionProcesos);
                        break;
                }
            }
            catch (Exception ex) {
                // Reached by errors the executors do not catch themselves, such as a malformed
                // connection string. In that case ds stays the empty DataSet created above.
                Console.WriteLine(ex.Message);
            }
            return ds;
        }

        private DataSet EjecutarSelect(string sentenciaSQL, String conexionProcesos) {

            conexionProcesos = QuitarCaracteresBD.QuitarCaracteresBS(conexionProcesos);

            using (SqlConnection sql = new SqlConnection(conexionProcesos)) {
                DataSet ds = new DataSet();
                try {
                    sql.Open();
                    using (SqlDataAdapter da = new SqlDataAdapter(sentenciaSQL, sql)) {
                        // If Open or the query fails, the returned DataSet may lack this table,
                        // and Tables["EjecucionSelect"] then gives null.
                        da.Fill(ds, "EjecucionSelect");
                    }
                } catch (SqlException sqlex) {
                    Console.WriteLine(sqlex.Message);
                }
                return ds;
            }
            
        }
        private DataSet EjecutarSelectOledb(string sentenciaSQL, String conexionProcesos) {

            DataSet ds = new DataSet();
            
            conexionProcesos = QuitarCaracteresBD.QuitarCaracteresBS(conexionProcesos);
            using (OleDbConnection sql = new OleDbConnection(conexionProcesos)) {
                
                try {
                    sql.Open();
                    using (OleDbDataAdapter da = new OleDbDataAdapter(sentenciaSQL, sql)) {
                        da.Fill(ds, "EjecucionSelect");
                    }
                }
                catch (OleDbException sqlex) {
                    Console.WriteLine(sqlex.Message);
                }
                return ds;
            }

        }

        private DataSet EjecutarSelectMySQL(string sentenciaSQL, String conexionProcesos) {

            conexionProcesos = QuitarCaracteresBD.QuitarCaracteresBS(conexionProcesos);
            
            using (MySqlConnection sql = new MySqlConnection(conexionProcesos)) {
                DataSet ds = new DataSet();
                try {
                    sql.Open();
                    using (MySqlDataAdapter da = new MySqlDataAdapter(sentenciaSQL, sql)) {
                        da.Fill(ds, "EjecucionSelect");
                    }
                } catch (MySqlException ex) {
                    Console.WriteLine(ex.Message);
                }

                return ds;
            }

        }

        private DataSet EjecutarSelectSqlite(string sentenciaSQL, string conexionProcesos) {
            conexionProcesos = QuitarCaracteresBD.QuitarCaracteresBS(conexionProcesos);

            // The same backslash-to-separator conversion as in the SQLite insert and delete
            // executors, so Windows-style paths open on other platforms.
            using (SQLiteConnection sql = new SQLiteConnection(conexionProcesos.Replace('\\', System.IO.Path.DirectorySeparatorChar))) {
                DataSet ds = new DataSet();
                try {
                    sql.Open();
                    using (SQLiteDataAdapter da = new SQLiteDataAdapter(sentenciaSQL, sql)) {
                        // Zero removes the command timeout, so long SQLite queries are not cut
                        // off. The other executors keep their provider's default.
                        da.SelectCommand.CommandTimeout = 0;
                        da.Fill(ds, "EjecucionSelect");
                    }
                } catch (SQLiteException ex) {
                    Console.WriteLine(ex.Message);
                }

                return ds;
            }
        }

        /// <summary>
        /// "Oracle" here goes to the managed Oracle client, while the insert and delete dispatchers
        /// send the same tag through OLE DB. One tagged string therefore reaches two different
        /// providers.
        /// </summary>
        private DataSet EjecutarSelectOracle(string sentenciaSQL, string conexionProcesos) {
            conexionProcesos = QuitarCaracteresBD.QuitarCaracteresBS(conexionProcesos);

            using (OracleConnection sql = new OracleConnection(conexionProcesos)) {
                DataSet ds = new DataSet();
                try {
                    sql.Open();
                    using (OracleDataAdapter da = new OracleDataAdapter(sentenciaSQL, sql)) {
                        da.Fill(ds, "EjecucionSelect");
                    }
                } catch (OracleException ex) {
                    Console.WriteLine(ex.Message);
                }

                return ds;
            }
        }

        /// <summary>
        /// HANA has a branch only in this class. The insert and delete dispatchers send "HANA" to
        /// their default.
        /// </summary>
        private DataSet EjecutarSelectHANA(string sentenciaSQL, string conexionProcesos) {
            conexionProcesos = QuitarCaracteresBD.QuitarCaracteresBS(conexionProcesos);

            using (HanaConnection sql = new HanaConnection(conexionProcesos)) {
                DataSet ds = new DataSet();
                try {
                    sql.Open();
                    using (HanaDataAdapter da = new HanaDataAdapter(sentenciaSQL, sql)) {
                        da.Fill(ds, "EjecucionSelect");
                    }
                } catch (HanaException ex) {
                    Console.WriteLine(ex.Message);
                }

                return ds;
            }
        }

    }
}
