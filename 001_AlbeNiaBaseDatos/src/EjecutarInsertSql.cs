/*
 * Runs an INSERT, or any other non-query statement, on the engine named by the tag before the
 * first "|" in the connection string. SeleccionarInsert chooses a SqlClient, OLE DB,
 * MySqlConnector or SQLite executor. That executor strips the tag through QuitarCaracteresBD,
 * opens and disposes its own connection, and calls ExecuteNonQuery. Success is reported as an
 * empty string and failure as the exception message, so the number of inserted rows never reaches
 * the caller.
 */
using System;
using System.Data.OleDb;
using System.Data.Odbc;
using System.Data.SqlClient;

using MySqlConnector;
using System.Data.SQLite;

namespace AlbeNia.BaseDatos {
    public class EjecutarInsertSql {

        /// <summary>
        /// Dispatch mirrors EjecutarDeleteSql.SeleccionarDelete. A string without "|" makes the
        /// whole string the tag, which falls to default. Example: "MySQL|Server=h;Database=d" goes
        /// to EjecutarInsertMySQL and is reduced to "Server=h;Database=d".
        /// </summary>
        public string SeleccionarInsert(string sentenciaSQL, string cadenaConexion) {

            string ejecInsert = "0";

            // Split runs outside the try, so a null connection string throws
            // NullReferenceException to the caller instead of returning a message.
            string[] servidorDB = cadenaConexion.Split('|');
            
            try {
                switch (servidorDB[0]) {
                    case "SQLServer SA":
                        ejecInsert = EjecutarInsert(sentenciaSQL, cadenaConexion);
                        break;
                    case "SQLServer CA":
                        ejecInsert = EjecutarInsert(sentenciaSQL, cadenaConexion);
                        break;
                    case "SQLServer 2000":
                        ejecInsert = EjecutarInsert(sentenciaSQL, cadenaConexion);
                        break;
                    case "SQLServer 2003":
                        ejecInsert = EjecutarInsert(sentenciaSQL, cadenaConexion);
                        break;
                    case "SQLServer 2005":
                        ejecInsert = EjecutarInsert(sentenciaSQL, cadenaConexion);
                        break;
                    case "SQLServer 2008":
                        ejecInsert = EjecutarInsert(sentenciaSQL, cadenaConexion);
                        break;
                    case "SQLCE":
                        ejecInsert = EjecutarInsertOledb(sentenciaSQL, cadenaConexion);
                        break;
                    case "MySQL":
                        ejecInsert = EjecutarInsertMySQL(sentenciaSQL, cadenaConexion);
                        break;
                    case "MySQL CA":
                        ejecInsert = EjecutarInsertMySQL(sentenciaSQL, cadenaConexion);
                        break;
                    case "MySQL SA":
                        ejecInsert = EjecutarInsertMySQL(sentenciaSQL, cadenaConexion);
                        break;
                    case "Oracle":
                        ejecInsert = EjecutarInsertOledb(sentenciaSQL, cadenaConexion);
                        break;
                    case "SQlite":
                        ejecInsert = EjecutarInsertSqlite(sentenciaSQL, cadenaConexion);
                        break;
                    case "Access":
                        ejecInsert = EjecutarInsertOledb(sentenciaSQL, cadenaConexion);
                        break;
                    case "Excel":
                        ejecInsert = EjecutarInsertOledb(sentenciaSQL, cadenaConexion);
                        break;
                    case "DSN":
                        ejecInsert = EjecutarInsertOledb(sentenciaSQL, cadenaConexion);
                        break;
                    // Unknown tags, "HANA" among them, give "", the same value as a successful
                    // insert.
                    default:
                        ejecInsert = "";
                        break;
                }
            }
            catch (Exception ex) {
                // Catches exceptions the executors let through, for example an ArgumentException
                // from a badly formed connection string, and returns their text.
                ejecInsert = ex.Message;
            }

            return ejecInsert;

        }

        /// <summary>
        /// The statement text runs exactly as given, with no parameters, so any values in it must
        /// already be written into the SQL by the caller.
        /// </summary>
        private string EjecutarInsert(string sentenciaSQL, string cadenaConexion) {

            cadenaConexion = QuitarCaracteresBD.QuitarCaracteresBS(cadenaConexion);

            using (SqlConnection sql = new SqlConnection(cadenaConexion)) {

                try {
                    sql.Open();
                    using (SqlCommand command = new SqlCommand(sentenciaSQL, sql)) {
                        command.ExecuteNonQuery();
                    }
                }
                catch (SqlException sqlex) {
                    return sqlex.Message;
                }

                // This return sits inside the using block. The connection is disposed on every
                // path, including the early return of an error message.
                return string.Empty;

            }

        }
        /// <summary>
        /// SQLCE, Oracle, Access, Excel and DSN share this OLE DB path, so the text after their tag
        /// must name an OLE DB provider.
        /// </summary>
        private string EjecutarInsertOledb(string sentenciaSQL, string cadenaConexion) {

            cadenaConexion = QuitarCaracteresBD.QuitarCaracteresBS(cadenaConexion);

            using (OleDbConnection sql = new OleDbConnection(cadenaConexion)) {

                try {
                    sql.Open();
                    using (OleDbCommand command = new OleDbCommand(sentenciaSQL, sql)) {
                        command.ExecuteNonQuery();
                    }
                }
                catch (OleDbException sqlex) {
                    return sqlex.Message;
                }

                return string.Empty;

            }

        }

        private string EjecutarInsertMySQL(string sentenciaSQL, string cadenaConexion) {

            cadenaConexion = QuitarCaracteresBD.QuitarCaracteresBS(cadenaConexion);

            using (MySqlConnection sql = new MySqlConnection(cadenaConexion)) {

                try {
                    sql.Open();
                    using (MySqlCommand command = new MySqlCommand(sentenciaSQL, sql)) {
                        command.ExecuteNonQuery();
                    }
                }
                catch (MySqlException sqlex) {
                    return sqlex.Message;
                }

                return string.Empty;
            }
        }

        private string EjecutarInsertSqlite(string sentenciaSQL, string cadenaConexion) {

            cadenaConexion = QuitarCaracteresBD.QuitarCaracteresBS(cadenaConexion);

            // Backslashes become the current platform's directory separator so that a Data Source
            // path written for Windows opens elsewhere. Any backslash elsewhere in the string
            // changes too.
            using (SQLiteConnection sql = new SQLiteConnection(cadenaConexion.Replace('\\', System.IO.Path.DirectorySeparatorChar))) {

                try {
                    sql.Open();
                    using (SQLiteCommand command = new SQLiteCommand(sentenciaSQL, sql)) {
                        command.ExecuteNonQuery();
                    }
                }
                catch (SQLiteException sqlex) {
                    return sqlex.Message;
                }

                return string.Empty;
            }


        }

    }
}
