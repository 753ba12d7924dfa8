/*
 * Runs a statement that returns no rows against the engine named by the tag before the first "|"
 * of the connection string. SeleccionarDelete maps that tag to one of four private executors, for
 * SqlClient, OLE DB, MySqlConnector or System.Data.SQLite. Each executor strips the tag with
 * QuitarCaracteresBD, opens a connection in a using block, calls ExecuteNonQuery and disposes the
 * connection. The result is a string, empty on success or an error message, and the count of
 * affected rows is dropped. Nothing checks that the statement is a DELETE.
 */
using System;
using System.Data.OleDb;
using System.Data.Odbc;
using System.Data.SqlClient;

using MySqlConnector;
using System.Data.SQLite;

namespace AlbeNia.BaseDatos {
    public class EjecutarDeleteSql {

        /// <summary>
        /// Example: "SQlite|Data Source=C:\datos\a.db" gives servidorDB[0] "SQlite" and goes to
        /// EjecutarDeleteSqlite. The outer catch turns any exception the executors do not handle
        /// into its message. A null cadenaConexion fails at Split, before the try, and is thrown to
        /// the caller.
        /// </summary>
        public string SeleccionarDelete(string sentenciaSQL, string cadenaConexion) {

            string deleteEjecucion = "0";
            string[] servidorDB = cadenaConexion.Split('|');
            
            try {
                switch (servidorDB[0]) {
                    case "SQLServer SA":
                        deleteEjecucion = EjecutarDelete(sentenciaSQL, cadenaConexion);
                        break;
                    case "SQLServer CA":
                        deleteEjecucion = EjecutarDelete(sentenciaSQL, cadenaConexion);
                        break;
                    case "SQLServer 2000":
                        deleteEjecucion = EjecutarDelete(sentenciaSQL, cadenaConexion);
                        break;
                    case "SQLServer 2003":
                        deleteEjecucion = EjecutarDelete(sentenciaSQL, cadenaConexion);
                        break;
                    case "SQLServer 2005":
                        deleteEjecucion = EjecutarDelete(sentenciaSQL, cadenaConexion);
                        break;
                    case "SQLServer 2008":
                        deleteEjecucion = EjecutarDelete(sentenciaSQL, cadenaConexion);
                        break;
                    // SQLCE, Oracle, Access, Excel and DSN all go through OLE DB, so the text
                    // after their tag must be an OLE DB string that names a provider.
                    case "SQLCE":
                        deleteEjecucion = EjecutarDeleteOledb(sentenciaSQL, cadenaConexion);
                        break;
                    case "MySQL":
                        deleteEjecucion = EjecutarDeleteMySQL(sentenciaSQL, cadenaConexion);
                        break;
                    case "MySQL CA":
                        deleteEjecucion = EjecutarDeleteMySQL(sentenciaSQL, cadenaConexion);
                        break;
                    case "MySQL SA":
                        deleteEjecucion = EjecutarDeleteMySQL(sentenciaSQL, cadenaConexion);
                        break;
                    case "Oracle":
                        deleteEjecucion = EjecutarDeleteOledb(sentenciaSQL, cadenaConexion);
                        break;
                    case "SQlite":
                        deleteEjecucion = EjecutarDeleteSqlite(sentenciaSQL, cadenaConexion);
                        break;
                    case "Access":
                        deleteEjecucion = EjecutarDeleteOledb(sentenciaSQL, cadenaConexion);
                        break;
                    case "Excel":
                        deleteEjecucion = EjecutarDeleteOledb(sentenciaSQL, cadenaConexion);
                        break;
                    case "DSN":
                        deleteEjecucion = EjecutarDeleteOledb(sentenciaSQL, cadenaConexion);
                        break;
                    // An unknown tag returns "" just like success, so callers cannot tell the two
                    // apart. This includes "HANA", which has no case here.
                    default:
                        deleteEjecucion = "";
                        break;
                }
            }
            catch (Exception ex) {
                deleteEjecucion = ex.Message;
            }

            return deleteEjecucion;
        }

        /// <summary>
        /// Only a SqlException becomes a returned message. Anything else, such as a malformed
        /// connection string, rises to SeleccionarDelete's catch, which also returns its message.
        /// </summary>
        private string EjecutarDelete(string sentenciaSQL, string cadenaConexion) {

            cadenaConexion = QuitarCaracteresBD.QuitarCaracteresBS(cadenaConexion);

            using (SqlConnection sql = new SqlConnection(cadenaConexion)) {

                try {
                    sql.Open();
                    using (SqlCommand command = new SqlCommand(sentenciaSQL, sql)) {
                        command.ExecuteNonQuery();
                    }
                }
                catch (SqlException sqlex) {
                    // Returning from inside the using block still disposes the connection before
                    // the method exits.
                    return sqlex.Message;
                }

            }

            return string.Empty;

        }

        private string EjecutarDeleteOledb(string sentenciaSQL, string cadenaConexion) {
            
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

            }
            return string.Empty;

        }

        /// <summary>
        /// The "MySQL", "MySQL CA" and "MySQL SA" tags all arrive here and are stripped the same
        /// way before MySqlConnection sees the string.
        /// </summary>
        private string EjecutarDeleteMySQL(string sentenciaSQL, string cadenaConexion) {
            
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

            }

            return string.Empty;

        }

        private string EjecutarDeleteSqlite(string sentenciaSQL, string cadenaConexion) {

            cadenaConexion = QuitarCaracteresBD.QuitarCaracteresBS(cadenaConexion);

            // Every backslash becomes the platform's directory separator, so a Windows-style Data
            // Source path also opens on Linux or macOS. On Windows the string is unchanged.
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

            }

            return string.Empty;

        }

    }
}
