/*
 * Checks whether a connection string can open a SQL Server, MySQL, Oracle or SAP HANA database.
 * Each ConectarPrueba method first passes the string through QuitarCaracteresBD.QuitarCaracteresBS
 * to drop an engine tag such as "MySQL SA|". It then opens a connection of the matching provider
 * and reports success as a fixed message or failure as null. Only that provider's own exception
 * type is caught, so other errors from the constructor or from Open reach the caller.
 */
using System;


using System.Data.SqlClient;

using MySqlConnector;
using System.Data.OleDb;
using System.Data.Odbc;
using Oracle.ManagedDataAccess.Client;
using Sap.Data.Hana;

namespace AlbeNia.BaseDatos
{
    public class ConectarBaseDatosSql
    {
        /// <summary>
        /// Returns "Conexion Establecida..." after Open succeeds and null after a SqlException,
        /// whose message goes to the console. Callers should test for null rather than compare the
        /// text.
        /// </summary>
        public  string ConectarPrueba(string cadenaConexion)
        {
            string verificarConexion = null;


            try
            {
                {
                    // The tag has to go first, or "SQLServer SA|Server=..." would reach the
                    // provider with the tag glued to the first keyword.
                    cadenaConexion = QuitarCaracteresBD.QuitarCaracteresBS(cadenaConexion);
                    SqlConnection sql = new SqlConnection(cadenaConexion);
                    sql.Open();
                    verificarConexion = "Conexion Establecida...";
                }


            }
            catch (SqlException ex)
            {
                Console.WriteLine(ex.Message);
                return verificarConexion = null;
            }

            return verificarConexion;
        }

        public string ConectarPruebaMySQL(string cadenaConexion)
        {
            string verificarConexion = null;

            try
            {
                {
                    cadenaConexion = QuitarCaracteresBD.QuitarCaracteresBS(cadenaConexion);
                    MySqlConnection sql = new MySqlConnection(cadenaConexion);
                    sql.Open();
                    verificarConexion = "Conexion Establecida...";
                }
            }
            catch (MySqlException ex)
            {
                
                Console.WriteLine(ex.Message);
                return verificarConexion = null;
            }

            return verificarConexion;
        }

        public string ConectarPruebaOracle(string cadenaConexion)
        {
            string verificarConexion = null;

            try
            {
                {
                    cadenaConexion = QuitarCaracteresBD.QuitarCaracteresBS(cadenaConexion);
                    OracleConnection oracleCon = new OracleConnection(cadenaConexion);
                    oracleCon.Open();
                    // Oracle and HANA report "Conexión Establecida..." with an accent, unlike the
                    // SQL Server and MySQL tests, so a text comparison must allow both spellings.
                    verificarConexion = "Conexión Establecida...";
                }
            }
            catch (OracleException ex)
            {
                Console.WriteLine(ex.Message);
                return verificarConexion = null;
            }

            return verificarConexion;
        }

        public string ConectarPruebaHana(string cadenaConexion)
        {
            string verificarConexion = null;

            try
            {
                {
                    cadenaConexion = QuitarCaracteresBD.QuitarCaracteresBS( cadenaConexion);
                    HanaConnection sql = new HanaConnection(cadenaConexion);
                    sql.Open();
                    verificarConexion = "Conexión Establecida...";
                }
            }
            catch (HanaException ex)
            {
                Console.WriteLine(ex.Message);
                return verificarConexion = null;
            }

            return verificarConexion;
        }
    }
    public static class QuitarCaracteresBD
    {
        public static string QuitarCaracteresBS(string cadenaConexion)
        {
            // Every listed tag is removed wherever it occurs, not only at the start, and the match
            // is case-sensitive: "SQlite|" is removed but "SQLite|" stays. Example: "MySQL
            // CA|Server=h;Database=d" becomes "Server=h;Database=d".
            string[] tipomotor1 = new string[] { "SQLServer 2000|", "SQLServer 2003|", "SQLServer 2005|", "SQLServer 2008|", "SQLServer CA|", "SQLServer SA|", "SQLCE|", "MySQL CA|", "MySQL SA|", "MySQL|", "Access|", "Excel|", "DSN|", "Oracle|", "SQlite|", "HANA|" };
            //foreach de todos los valores de tipomotor
            foreach (string tipo in tipomotor1)
            {
                cadenaConexion = cadenaConexion.Replace(tipo, "");
            }

            return cadenaConexion;
        }
    }
}
