/*
 * Registers numbering ranges as rows in a Resoluciones table in up to two stores, skipping any row
 * whose NIT, resolution number and prefix already exist in that store. There are three public
 * entry points. ConsultarResoluciones() takes ranges from the DIAN range query and its settings
 * from configuration entry 330. ConsultarResolucionesPruebas() takes ranges from a pipe-separated
 * test file. The overload taking parametrosConfiguracion gets the DIAN ranges plus four fixed note
 * ranges from GenerarResolucionNotasGenerica. For each candidate row,
 * ResolucionExisteEnBaseDeDatos checks one store and the row is inserted there before the other
 * store is checked, so a row missing from only one store is added only to that store.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using AlbeNia.BaseDatos;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.DIAN.Modelos;
using AlbeNia.LibreriaC.Utilidades;

namespace AlbeNia.LibreriaC.MSAWS
{
    public class ConsultarResolucionesDIAN
    {
        /// <summary>
        /// Returns the DIAN response as received, whether or not its code is "100", and returns
        /// null only when something inside the try throws. The return value does not say whether
        /// any row was written.
        /// </summary>
        public RespuestaResolucion ConsultarResoluciones()
        {
            string resultadoInsert = "";
            
            try
            {
                // Entry 330 holds segments separated by "&|", each shaped "label|value", and each
                // value is read with Split('|')[1]; for example "a|b&|c|d" splits into "a|b" and
                // "c|d", giving values "b" and "d". Indices used: 1 NIT, 2 certificate, 3
                // certificate key, 6 software id, 7 PIN, 17 set id, 18 PPP code; reading a missing
                // segment throws and the method returns null.
                string[] meganegocio = Convert.ToString(RutaPrincipal.DatosConfiguracion[330]).Split(new[] { "&|" }, StringSplitOptions.None);
                string certificadoId = meganegocio[2].Split('|')[1].Trim();
                string certificadoClave = meganegocio[3].Split('|')[1].Trim();
                // A blank value in either connection string makes the loop skip that store
                // entirely.
                string cadenaConexionConfigRemota = RutaPrincipal.ConexionParametrosFEVPSQlite;
                string cadenaConexionConfigLocal = Convert.ToString(RutaPrincipal.DatosConfiguracion[253]);
                // certificadoId was read before this rewrite, so the rows store the trimmed bare
                // value, not the combined Certificados path.
                meganegocio[2] = meganegocio[2].Replace(meganegocio[2].Split('|')[1], Path.Combine(RutaPrincipal.RutaConfigOFacturaElectronicaVP, "Certificados\\" + meganegocio[2].Split('|')[1]));

                // The NIT value from segment 1 is the only argument of the DIAN range query.
                RespuestaResolucion respuesta = EnvioXML_DIAN_API.ConsultarRangosResolucion(meganegocio[1].Split('|')[1]);

                // Only code "100" leads to inserts; a null response or any other code skips the
                // loop and is returned as is.
                if (respuesta?.OperationCode == "100")
                {
                    // Each range becomes one candidate row; NIT, certificate and software values
                    // are the same for every row, and only the range fields vary.
                    foreach (NumberRange numberRange in respuesta.NumberRangeResponse)
                    {
                        string obligadoNit = meganegocio[1].Split('|')[1];
                        string resolucionNumero = numberRange.ResolutionNumber;
                        string resolucionFechaInicio = numberRange.ValidDateFrom;
                        string resolucionFechaFin = numberRange.ValidDateTo;
                        string resolucionPrefijo = numberRange.Prefix;
                        string resolucionDesde = numberRange.FromNumber.ToString();
                        string resolucionHasta = numberRange.ToNumber.ToString();
                        string resolucionClaveTecnica = numberRange.TechnicalKey;
                        string resolucionPINSoftware = meganegocio[7].Split('|')[1];
                        string resolucionIdSoftware = meganegocio[6].Split('|')[1];
                        string resolucionCodigoPPP = meganegocio[18].Split('|')[1];
                        string resolucionSetId = meganegocio[17].Split('|')[1];

                        // Text values become quoted literals with single quotes doubled by
                        // EscaparSql, and a null field becomes '' because interpolating null
                        // yields an empty string. ResolucionCertificadoVencimiento receives the
                        // current local time as yyyy-MM-dd HH:mm:ss, not a value from the range.
                        string sqlInsert = $@"INSERT INTO Resoluciones (
                             ObligadoNit,
                             ResolucionNumero,
                             ResolucionFechaInicio,
                             ResolucionFechaFin,
                             ResolucionPrefijo,
                             ResolucionDesde,
                             ResolucionHasta,
                             ResolucionClaveTecnica,
                             ResolucionCertificado,
                             ResolucionCertificadoClave,
                             ResolucionCertificadoVencimiento,
                             ResolucionPINSoftware,
                             ResolucionIdSoftware,
                             ResolucionCodigoPPP,
                             ResolucionSetId
                         )
                         VALUES (
                             '{EscaparSql(obligadoNit)}',
                             '{EscaparSql(resolucionNumero)}',
                             '{EscaparSql(resolucionFechaInicio)}',
                             '{EscaparSql(resolucionFechaFin)}',
                             '{EscaparSql(resolucionPrefijo)}',
                             '{EscaparSql(resolucionDesde)}',
                             '{EscaparSql(resolucionHasta)}',
                             '{EscaparSql(resolucionClaveTecnica)}',
                             '{EscaparSql(certificadoId)}',
                             '{EscaparSql(certificadoClave)}',
                             '{DateTime.Now.ToString("yyyy-MM-dd") + " " + DateTime.Now.ToString("HH:mm:ss")}',
                             '{EscaparSql(resolucionPINSoftware)}',
                             '{EscaparSql(resolucionIdSoftware)}',
                             '{EscaparSql(resolucionCodigoPPP)}',
                             '{EscaparSql(resolucionSetId)}'
                         );";

                        EjecutarInsertSql ejecutarInsertSQL = new EjecutarInsertSql();

                        // Existence is checked per store just before inserting into it, so running
                        // the method again adds only missing rows. If SeleccionarInsert throws,
                        // the catch ends the whole method with null and later ranges are not
                        // processed.
                        if (!string.IsNullOrWhiteSpace(cadenaConexionConfigRemota) && !ResolucionExisteEnBaseDeDatos(obligadoNit,resolucionNumero ,resolucionPrefijo, cadenaConexionConfigRemota))
                        {
                            resultadoInsert = ejecutarInsertSQL.SeleccionarInsert(sqlInsert, cadenaConexionConfigRemota);
                        }

                        // The local store is handled independently with the same SQL text, so a
                        // row already present remotely is still inserted locally when it is absent
                        // there.
                        if (!string.IsNullOrWhiteSpace(cadenaConexionConfigLocal) && !ResolucionExisteEnBaseDeDatos(obligadoNit,resolucionNumero, resolucionPrefijo,cadenaConexionConfigLocal))
                        {
                            resultadoInsert = ejecutarInsertSQL.SeleccionarInsert(sqlInsert, cadenaConexionConfigLocal);
                        }
                    }
                }

                return respuesta;
            }
            catch (Exception ex)
            {
                string error = ex.Message;
            }

            // Reached only after the catch has run.
            return null;
        }
        
        /// <summary>
        /// Returns every line read from the test file, header included, after attempting the
        /// inserts, or null if anything throws.
        /// </summary>
        public System.Collections.Generic.List<string> ConsultarResolucionesPruebas()
        {
            string resultadoInsert = "";
            
            try
            {
                string[] meganegocio = Convert.ToString(RutaPrincipal.DatosConfiguracion[330]).Split(new[] { "&|" }, StringSplitOptions.None);
                string certificadoId = meganegocio[2].Split('|')[1].Trim();
                string certificadoClave = meganegocio[3].Split('|')[1].Trim();
                string cadenaConexionConfigRemota = RutaPrincipal.ConexionParametrosFEVPSQlite;
                // The local target is a different database: for example
                // "...;Database=AlbeNia_Configuracion;..." becomes
                // "...;Database=AlbeNia_ConfiguracionDllo;...".
                string cadenaConexionConfigLocal = Convert.ToString(RutaPrincipal.DatosConfiguracion
                    [253]).Replace( "Database=AlbeNia_Configuracion", "Database=AlbeNia_ConfiguracionDllo");
                meganegocio[2] = meganegocio[2].Replace(meganegocio[2].Split('|')[1], Path.Combine(RutaPrincipal.RutaConfigOFacturaElectronicaVP, "Certificados\\" + meganegocio[2].Split('|')[1]));

                // leer archivo con los rangos de numeraciones a configurar para pruebas
                System.Collections.Generic.List<string> contenidoArchivo =
                    LeerArchivos.LeerArchivoALista(RutaPrincipal.RutaConfigOResolucionesPruebas, null);

                // Lines are processed in file order, so rows inserted before a failing line stay
                // written.
                foreach (string linea in contenidoArchivo)
                {
                    // Any line containing "ObligadoNit" is treated as a header and skipped
                    // wherever it appears. Any other line with fewer than eight '|' fields,
                    // including an empty one, throws and the method returns null.
                    if (!linea.Contains("ObligadoNit"))
                    {
                        // The NIT comes from configuration, not from the file, and field 0 of each
                        // line is never read.
                        string obligadoNit = meganegocio[1].Split('|')[1];
                        // Trace: "x|123|A|B|SETP|1|1000|k" gives number 123, start A, end B,
                        // prefix SETP, from 1, to 1000 and technical key k, each trimmed.
                        string resolucionNumero = linea.Split('|')[1].Trim();
                        string resolucionFechaInicio = linea.Split('|')[2].Trim();
                        string resolucionFechaFin = linea.Split('|')[3].Trim();
                        string resolucionPrefijo = linea.Split('|')[4].Trim();
                        string resolucionDesde = linea.Split('|')[5].Trim();
                        string resolucionHasta = linea.Split('|')[6].Trim();
                        string resolucionClaveTecnica = linea.Split('|')[7].Trim();
                        string resolucionPINSoftware = meganegocio[7].Split('|')[1];
                        string resolucionIdSoftware = meganegocio[6].Split('|')[1];
                        string resolucionCodigoPPP = meganegocio[18].Split('|')[1];
                        string resolucionSetId = meganegocio[17].Split('|')[1];

                        string sqlInsert = $@"INSERT INTO Resoluciones (
                             ObligadoNit,
                             ResolucionNumero,
                             ResolucionFechaInicio,
                             ResolucionFechaFin,
                             ResolucionPrefijo,
                             ResolucionDesde,
                             ResolucionHasta,
                             ResolucionClaveTecnica,
                             ResolucionCertificado,
                             ResolucionCertificadoClave,
                             ResolucionCertificadoVencimiento,
                             ResolucionPINSoftware,
                             ResolucionIdSoftware,
                             ResolucionCodigoPPP,
                             ResolucionSetId
                         )
                         VALUES (
                             '{EscaparSql(obligadoNit)}',
                             '{EscaparSql(resolucionNumero)}',
                             '{EscaparSql(resolucionFechaInicio)}',
                             '{EscaparSql(resolucionFechaFin)}',
                             '{EscaparSql(resolucionPrefijo)}',
                             '{EscaparSql(resolucionDesde)}',
                             '{EscaparSql(resolucionHasta)}',
                             '{EscaparSql(resolucionClaveTecnica)}',
                             '{EscaparSql(certificadoId)}',
                             '{EscaparSql(certificadoClave)}',
                             '{DateTime.Now.ToString("yyyy-MM-dd") + " " + DateTime.Now.ToString("HH:mm:ss")}',
                             '{EscaparSql(resolucionPINSoftware)}',
                             '{EscaparSql(resolucionIdSoftware)}',
                             '{EscaparSql(resolucionCodigoPPP)}',
                             '{EscaparSql(resolucionSetId)}'
                         );";

                        EjecutarInsertSql ejecutarInsertSQL = new EjecutarInsertSql();

                        // Uses the same per-store duplicate check as ConsultarResoluciones; here
                        // the local store is the Dllo database derived above.
                        if (!string.IsNullOrWhiteSpace(cadenaConexionConfigRemota) && !ResolucionExisteEnBaseDeDatos(obligadoNit,resolucionNumero,resolucionPrefijo, cadenaConexionConfigRemota))
                        {
                            resultadoInsert = ejecutarInsertSQL.SeleccionarInsert(sqlInsert, cadenaConexionConfigRemota);
                        }

                        if (!string.IsNullOrWhiteSpace(cadenaConexionConfigLocal) && !ResolucionExisteEnBaseDeDatos(obligadoNit,resolucionNumero,resolucionPrefijo, cadenaConexionConfigLocal))
                        {
                            resultadoInsert = ejecutarInsertSQL.SeleccionarInsert(sqlInsert, cadenaConexionConfigLocal);
                        }
                    }
                }

                return contenidoArchivo;
            }
            catch (Exception ex)
            {
                string error = ex.Message;
            }

            return null;
        }

        /// <summary>
        /// Takes its settings positionally instead of from entry 330: index 0 NIT, 1 certificate, 2
        /// certificate key, 4 software id, 5 PIN, 6 PPP code, 7 set id. It writes to SQLite first,
        /// then AWS, returns nothing and reports exceptions only on the console.
        /// </summary>
        public void ConsultarResoluciones(string[] parametrosConfiguracion, string cadenaConexionSQLite,
            string cadenaConexionAWS, bool soloGenericas = false)
        {
            try
            {
                string certificadoId = parametrosConfiguracion[1].Trim();
                string certificadoClave = parametrosConfiguracion[2].Trim();
                // Element 1 of the caller's array is replaced in place with the path under
                // Certificados, so the caller sees the changed value after the call; certificadoId
                // keeps the trimmed original.
                parametrosConfiguracion[1] = parametrosConfiguracion[1].Replace(certificadoId,
                    Path.Combine(RutaPrincipal.RutaConfigOFacturaElectronicaVP,
                        "Certificados\\" + certificadoId));

                // soloGenericas skips DIAN and registers only the generic ranges (ResolucionGenericaNominaElectronica).
                RespuestaResolucion respuesta = soloGenericas ? new RespuestaResolucion { OperationCode = "100", NumberRangeResponse = new NumberRange[0] } :
                    EnvioXML_DIAN_API.ConsultarRangosResolucion(parametrosConfiguracion[0]);

                if (respuesta?.OperationCode == "100")
                {
                    // The generic note ranges are appended only when DIAN returned at least one
                    // range or soloGenericas is set, so an empty DIAN list without soloGenericas
                    // inserts nothing. With soloGenericas, the synthetic empty response yields
                    // exactly the four generic rows.
                    if (respuesta.NumberRangeResponse.Length != 0 || soloGenericas)
                    {
                        respuesta.NumberRangeResponse =
                            GenerarResolucionNotasGenerica(respuesta.NumberRangeResponse);
                    }

                    // DIAN ranges come first and the generic ones last, so the generic rows are
                    // checked and inserted after all DIAN rows.
                    foreach (NumberRange numberRange in respuesta.NumberRangeResponse)
                    {
                        string obligadoNit = parametrosConfiguracion[0];
                        string resolucionNumero = numberRange.ResolutionNumber;
                        string resolucionFechaInicio = numberRange.ValidDateFrom;
                        string resolucionFechaFin = numberRange.ValidDateTo;
                        string resolucionPrefijo = numberRange.Prefix;
                        string resolucionDesde = numberRange.FromNumber.ToString();
                        string resolucionHasta = numberRange.ToNumber.ToString();
                        string resolucionClaveTecnica = numberRange.TechnicalKey;
                        string resolucionPINSoftware = parametrosConfiguracion[5];
                        string resolucionIdSoftware = parametrosConfiguracion[4];
                        string resolucionCodigoPPP = parametrosConfiguracion[6];
                        string resolucionSetId = parametrosConfiguracion[7];

                        string sqlInsert = $@"INSERT INTO Resoluciones (
                             ObligadoNit,
                             ResolucionNumero,
                             ResolucionFechaInicio,
                             ResolucionFechaFin,
                             ResolucionPrefijo,
                             ResolucionDesde,
                             ResolucionHasta,
                             ResolucionClaveTecnica,
                             ResolucionCertificado,
                             ResolucionCertificadoClave,
                             ResolucionCertificadoVencimiento,
                             ResolucionPINSoftware,
                             ResolucionIdSoftware,
                             ResolucionCodigoPPP,
                             ResolucionSetId
                         )
                         VALUES (
                             '{EscaparSql(obligadoNit)}',
                             '{EscaparSql(resolucionNumero)}',
                             '{EscaparSql(resolucionFechaInicio)}',
                             '{EscaparSql(resolucionFechaFin)}',
                             '{EscaparSql(resolucionPrefijo)}',
                             '{EscaparSql(resolucionDesde)}',
                             '{EscaparSql(resolucionHasta)}',
                             '{EscaparSql(resolucionClaveTecnica)}',
                             '{EscaparSql(certificadoId)}',
                             '{EscaparSql(certificadoClave)}',
                             '{DateTime.Now.ToString("yyyy-MM-dd") + " " + DateTime.Now.ToString("HH:mm:ss")}',
                             '{EscaparSql(resolucionPINSoftware)}',
                             '{EscaparSql(resolucionIdSoftware)}',
                             '{EscaparSql(resolucionCodigoPPP)}',
                             '{EscaparSql(resolucionSetId)}'
                         );";

                        EjecutarInsertSql ejecutarInsertSQL = new EjecutarInsertSql();
                        string resultadoInsert = "";

                        // The SQLite store is checked and written before the AWS store, and a
                        // blank connection string skips that store for every range.
                        if (!string.IsNullOrWhiteSpace(cadenaConexionSQLite) &&
                            !ResolucionExisteEnBaseDeDatos(obligadoNit, resolucionNumero, resolucionPrefijo, cadenaConexionSQLite))
                        {
                            resultadoInsert = ejecutarInsertSQL.SeleccionarInsert(sqlInsert, cadenaConexionSQLite);
                        }

                        if (!string.IsNullOrWhiteSpace(cadenaConexionAWS) &&
                            !ResolucionExisteEnBaseDeDatos(obligadoNit, resolucionNumero, resolucionPrefijo, cadenaConexionAWS))
                        {
                            resultadoInsert = ejecutarInsertSQL.SeleccionarInsert(sqlInsert, cadenaConexionAWS);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Any failure ends processing of the remaining ranges; nothing is rethrown or
                // returned to the caller.
                Console.WriteLine(ex.Message);
            }
        }

        /// <summary>
        /// Returns a new array with the input ranges first, in their order, followed by four fixed
        /// ranges with prefixes NC, ND, NIA and NI. Each has its own fixed resolution number, and
        /// all four share the same number span and validity window. TechnicalKey is left unset on
        /// them, so their rows store '' for ResolucionClaveTecnica.
        /// </summary>
        private NumberRange[] GenerarResolucionNotasGenerica(NumberRange[] datosResoluciones)
        {
            // ToList runs before the try, so a null input throws to the caller, whose own catch
            // handles it.
            System.Collections.Generic.List<NumberRange> listaResoluciones = datosResoluciones.ToList();

            try
            {
                NumberRange resolucionNC00 = new NumberRange
                {
                    Prefix = "NC",
                    ResolutionNumber = "9999999999",
                    ValidDateFrom = "2019-08-12",
                    ValidDateTo = "2030-08-12",
                    FromNumber = 1,
                    ToNumber = 9999999999999
                };
                listaResoluciones.Add(resolucionNC00);

                NumberRange resolucionND00 = new NumberRange
                {
                    Prefix = "ND",
                    ResolutionNumber = "9999999998",
                    ValidDateFrom = "2019-08-12",
                    ValidDateTo = "2030-08-12",
                    FromNumber = 1,
                    ToNumber = 9999999999999
                };
                listaResoluciones.Add(resolucionND00);
                
                NumberRange resolucionNIA00 = new NumberRange
                {
                    Prefix = "NIA",
                    ResolutionNumber = "9999999996",
                    ValidDateFrom = "2019-08-12",
                    ValidDateTo = "2030-08-12",
                    FromNumber = 1,
                    ToNumber = 9999999999999
                };
                listaResoluciones.Add(resolucionNIA00);
                
                NumberRange resolucionNI00 = new NumberRange
                {
                    Prefix = "NI",
                    ResolutionNumber = "9999999997",
                    ValidDateFrom = "2019-08-12",
                    ValidDateTo = "2030-08-12",
                    FromNumber = 1,
                    ToNumber = 9999999999999
                };
                listaResoluciones.Add(resolucionNI00);
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
            }

            return listaResoluciones.ToArray();
        }

        /// <summary>
        /// Returns true only when the query yields a table named EjecucionSelect with at least one
        /// row. A blank connection string, a null result, a missing table or an exception all give
        /// false, which callers treat as absent and so go on to insert.
        /// </summary>
        private bool ResolucionExisteEnBaseDeDatos(string obligadoNit, string resolucionNumero, string resolucionPrefijo, string cadenaConexion)
        {
            EjecutarSelectSql ejecutarSelectSQL = new EjecutarSelectSql();

            // The {0}, {1} and {2} slots are filled by string.Format after escaping, and limit 1
            // caps the result at one row, since only presence matters.
            string sql = "SELECT ObligadoNit,ResolucionNumero,ResolucionPrefijo FROM Resoluciones WHERE ObligadoNit='{0}' AND ResolucionNumero='{1}' AND ResolucionPrefijo='{2}' limit 1;";

            try
            {
                if (!string.IsNullOrWhiteSpace(cadenaConexion))
                {
                    sql = string.Format(sql, EscaparSql(obligadoNit), EscaparSql(resolucionNumero), EscaparSql(resolucionPrefijo));

                    DataSet respuesta = ejecutarSelectSQL.SeleccionarSelect(sql, cadenaConexion);

                    // Any null along the chain makes the comparison false, so the method falls
                    // through to false.
                    if (respuesta?.Tables?["EjecucionSelect"]?.Rows?.Count > 0)
                    {
                        return true;
                    }
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
            }
            return false;
        }

        /// <summary>
        /// Doubles each single quote so a value cannot close its SQL literal, e.g. a'b becomes
        /// a''b; null stays null.
        /// </summary>
        private static string EscaparSql(string valor)
        {
            return valor?.Replace("'", "''");
        }
    }
}
