/*
 * Compares, per company, the document numbers found by the "FEVP", "2242" and "NEVP" queries on
 * the central FE database against the DocumentoEstado table in that company's own database. It
 * then writes the numbers that exist only on the central side to a text file. IniciarProcesamiento
 * must run first, because it loads ParametrosAEjecutar, whose first line gives the folder that
 * GetCompanyByCcompanyIdentifier reads. ValidarArchivosDeDirectorioProcesados drives the flow:
 * OrdenarParametrosProcesamiento builds the company list, EjecutarConsultaFE queries each source,
 * CombinarDiccionarios merges the results, ArmarYEjecutarConsultas reads the company table, and
 * CompararFaltantes computes and writes the difference. Each company runs in its own try/catch, so
 * one failure does not stop the others.
 */
using System;
using System.IO;
using AlbeNia.Libreria;
using AlbeNia.BaseDatos;
using System.Collections;
using System.Net.Http;
using System.Collections.Generic;
using AlbeNia.LibreriaC.Utilidades;
using AlbeNia.LibreriaC.Modelos.TablasBaseDatos;
using AlbeNia.LibreriaC.MSAWS.Modelos;
using System.Text.Json;
using System.Linq;
using System.Data;

namespace AlbeNia.LibreriaC.MSAWS
{
    public class RegistrarEstadosEnTablaDocumentoEstado
    {
        private readonly ConsultarProcesoNRA ConsultarProcesos;
        private readonly ExtraerMetaData ExtraerMetaData;
        private readonly EjecutarSelectSql EjecutarSelect;
        /// <summary>
        /// Lines of ValidarArArchivosPublicados.ini; only element 0 is read, by
        /// GetCompanyByCcompanyIdentifier. If loading fails, the list stays empty, element 0 is
        /// null, and the Replace on it throws inside the per-company catch.
        /// </summary>
        private List<string> ParametrosAEjecutar;
        
        public RegistrarEstadosEnTablaDocumentoEstado()
        {
            ConsultarProcesos = new();
            ExtraerMetaData = new();
            EjecutarSelect = new();
            ParametrosAEjecutar = new();
        }
        /// <summary>
        /// Read failures are logged under "ErroresEnvioXMLDIAN" and not rethrown, so processing
        /// continues with whatever list was already held.
        /// </summary>
        public void CargarArchivoConfiguracion()
        {
            try
            {
                ParametrosAEjecutar = LeerArchivos.LeerArchivoALista(RutaPrincipal.RutaConfigOConfigMSAWS + "ValidarArchivosPublicados.ini");
            }
            catch (Exception ex)
            {
                EscribirArchivosLogs.EscribirError($"Error en lectura de archivo de configuraciones: {ex.Message}", "ErroresEnvioXMLDIAN");
            }
        }
        public void IniciarProcesamiento()
        {
            // Called outside the try because CargarArchivoConfiguracion already catches its own
            // errors.
            this.CargarArchivoConfiguracion();
            try
            {
                this.ValidarArchivosDeDirectorioProcesados();
            }
            catch (Exception ex)
            {
                EscribirArchivosLogs.EscribirError($"Error en IniciarProcesamiento consultando empresas: {ex.Message}", "ValidarArchivosPublicadosNRW");
            }
        }

        private void ValidarArchivosDeDirectorioProcesados()
        {
            var empresasProcesadasEnPrueba = ConsultarProcesos.CargarArchivoParametrosEjecucionProceso("FEVP");
            int totalEmpresas = 0;
            // Keys have the form "empresa_identificador" and values "item_identificador"; see
            // OrdenarParametrosProcesamiento.
            var dictParametrosProcesamiento = OrdenarParametrosProcesamiento(empresasProcesadasEnPrueba);
            foreach (var empresas in dictParametrosProcesamiento)
            {
                try
                {
                    // For key "900123-4_ACME" and value "P1_ACME", this gives EmpresaNit
                    // "900123-4", EmpresaNombre "P1" and CompanyIdentifier "ACME", provided
                    // neither part holds another underscore.
                    var empresaNombre = empresas.Value.Split('_')[0].Trim();
                    totalEmpresas++;
                    Console.WriteLine($"{totalEmpresas.ToString()} de {dictParametrosProcesamiento.Count.ToString()}");
                    Dictionary<string, string> dictepae = new Dictionary<string, string>();
                    dictepae.Add("EmpresaNit", empresas.Key.Split('_')[0].Trim());
                    dictepae.Add("EmpresaNombre", empresaNombre.Replace(" ", ""));
                    var CompanyIdentifier = empresas.Value.Split('_')[1].Trim();
                    // Throws FileNotFoundException when no configuration JSON exists; the catch
                    // below logs it and moves on to the next company.
                    Companies currentCompany = GetCompanyByCcompanyIdentifier(CompanyIdentifier);
                    Console.WriteLine(CompanyIdentifier);
                    Console.WriteLine("Consultando Datos FEVP");
                    var dictDocumentoProcesados = EjecutarConsultaFE(dictepae["EmpresaNit"], "FEVP");
                    Console.WriteLine("Consultando Datos 2242");
                    var dictDocumentoProcesados2242 = EjecutarConsultaFE(dictepae["EmpresaNit"], "2242");
                    Console.WriteLine("Consultando Datos NEVP");
                    var dictDocumentoProcesadosNEVP = EjecutarConsultaFE(dictepae["EmpresaNit"], "NEVP");
                    var dictDocumentoProcesadosFEVP = CombinarDiccionarios(dictDocumentoProcesados, dictDocumentoProcesados2242, dictDocumentoProcesadosNEVP);
                    // Null-conditionals turn a missing company or Database into a null connection
                    // string instead of an exception here.
                    string BaseDeDatos = currentCompany?.Database?.ConnectionString;
                    string KeySetting = "DocumentoEstado";
                    var dictDocumentoProcesadosDE = ArmarYEjecutarConsultas(BaseDeDatos, KeySetting, dictDocumentoProcesadosFEVP, dictepae["EmpresaNit"]);

                    // Only keys are compared, so the status text built by EjecutarConsultaFE does
                    // not affect the result.
                    CompararFaltantes(dictDocumentoProcesadosFEVP, dictDocumentoProcesadosDE, dictepae["EmpresaNit"], dictepae["EmpresaNombre"], CompanyIdentifier);
                }
                catch (Exception exEmpresas)
                {
                    EscribirArchivosLogs.EscribirError($"Error Cargando Directorio: {exEmpresas.Message}", "ValidarArchivosPublicadosNRW");
                }
            }

        }

        /// <summary>
        /// Keeps only records whose field 351 is "NEVP" or "FEVP". By default, company and
        /// identifier are the part after '|' in the second and eleventh "&amp;|" segments of field
        /// 330. If field 51 has text containing "=", each of its newline-separated lines replaces
        /// that default with its own entry. Duplicate keys keep the first entry. Any exception ends
        /// the whole loop and returns only the entries gathered so far.
        /// </summary>
        private Dictionary<string, string> OrdenarParametrosProcesamiento(List<string> ParametrosEjecucionProceso)
        {
            Dictionary<string, string> ListaNombreCarpetas = new();
            try
            {
                foreach (var item in ParametrosEjecucionProceso)
                {
                    var registro = ConsultarProcesos.ConsultarProcesoRetorno(item);
                    if (registro[351].ToString() == "NEVP" || registro[351].ToString() == "FEVP")
                    {
                        // ElementAtOrDefault yields null when a segment is absent, so the
                        // following Split throws and the catch ends the loop.
                        var empresa = registro[330].ToString().Split(new string[] { "&|" }, StringSplitOptions.None).ElementAtOrDefault(1).Split('|').ElementAtOrDefault(1).Trim();
                        string empresasInvolucradas = registro[330].ToString().Split(new string[] { "&|" }, StringSplitOptions.None).ElementAtOrDefault(10).Split('|').ElementAtOrDefault(1).Trim();
                        string empresasInvolucradasPrueba = registro[51].ToString();
                        if (empresasInvolucradasPrueba.IsValidString() && empresasInvolucradasPrueba.Contains("="))
                        {
                            string[] empresasProcesadasEnPrueba = empresasInvolucradasPrueba.Split(new string[] { Environment.NewLine }, StringSplitOptions.None);
                            foreach (string empresaItem in empresasProcesadasEnPrueba)
                            {
                                // A line "900123=A|ACME" gives empresa "900123" and identificador
                                // "ACME". A line without '=' or without '|' throws
                                // IndexOutOfRangeException, which ends the whole loop.
                                empresa = empresaItem.Split('=')[0].Trim();
                                empresasInvolucradas = empresaItem.Split('=')[1].Trim().Split('|')[1].Trim();
                                if (!ListaNombreCarpetas.ContainsKey(empresa + "_" + empresasInvolucradas))
                                {
                                    ListaNombreCarpetas.Add((empresa + "_" + empresasInvolucradas), (item + "_" + empresasInvolucradas));
                                }
                            }
                        }
                        else
                        {
                            if (!ListaNombreCarpetas.ContainsKey(empresa + "_" + empresasInvolucradas))
                            {
                                ListaNombreCarpetas.Add((empresa + "_" + empresasInvolucradas), (item + "_" + empresasInvolucradas));
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                EscribirArchivosLogs.EscribirError($"Error Cargando Directorio: {ex.Message}", "ValidarArchivosPublicadosNRW");
            }
            return ListaNombreCarpetas;
        }

        /// <summary>
        /// Merges in the order FEVP, 2242, NEVP, and printing each pair. When a number appears in
        /// more than one source, the first source's value is kept.
        /// </summary>
        private Dictionary<string, string> CombinarDiccionarios(Dictionary<string, string> dictDocumentoProcesadosFEVP, Dictionary<string, string> dictDocumentoProcesados2242, Dictionary<string, string> dictDocumentoProcesadosNEVP)
        {
            Dictionary<string, string> diccionario3 = new Dictionary<string, string>();
            foreach (var kvp in dictDocumentoProcesadosFEVP)
            {
                Console.WriteLine($"{kvp.Key} : {kvp.Value}");
                if (!diccionario3.ContainsKey(kvp.Key))
                {
                    diccionario3.Add(kvp.Key, kvp.Value);
                }
            }
            foreach (var kvp in dictDocumentoProcesados2242)
            {
                Console.WriteLine($"{kvp.Key} : {kvp.Value}");
                if (!diccionario3.ContainsKey(kvp.Key))
                {
                    diccionario3.Add(kvp.Key, kvp.Value);
                }
            }
            foreach (var kvp in dictDocumentoProcesadosNEVP)
            {
                Console.WriteLine($"{kvp.Key} : {kvp.Value}");
                if (!diccionario3.ContainsKey(kvp.Key))
                {
                    diccionario3.Add(kvp.Key, kvp.Value);
                }
            }
            return diccionario3;
        }

        private void CompararFaltantes(Dictionary<string, string> dictDocumentoProcesados, Dictionary<string, string> dictDocumentoProcesadosDE, string empresaNit, string empresaNombre, string CompanyIdentifier)
        {
            // Except is lazy, so the set difference is recomputed at each Count() and in the
            // foreach. It yields numbers present centrally but absent from DocumentoEstado.
            var resultKeys = dictDocumentoProcesados.Keys.Except(dictDocumentoProcesadosDE.Keys);
            Console.WriteLine(string.Format("Documento en NRA: {0}", dictDocumentoProcesados.Count()));
            Console.WriteLine(string.Format("Documento en NRW: {0}", dictDocumentoProcesadosDE.Count()));
            // Output lines in order: the NIT, the two totals, the number of differences, then each
            // missing document number.
            ArrayList respuestas = new();
            respuestas.Add(empresaNit);
            respuestas.Add(string.Format("Documento en NRA: {0}", dictDocumentoProcesados.Count()));
            respuestas.Add(string.Format("Documento en NRW: {0}", dictDocumentoProcesadosDE.Count()));
            respuestas.Add(string.Format("Documento Diferentes: {0}", resultKeys.Count()));
            try
            {
                foreach (var item in resultKeys)
                {
                    Console.WriteLine(item ?? "");
                    respuestas.Add(item ?? "");
                }
                Console.WriteLine(string.Format("Cantidad Archivos No Encontrados: {0}", resultKeys.Count()));
                // The file name is "nit_identificador_nombre.txt" inside a fixed folder, so a
                // later run overwrites or appends to the same per-company file.
                EscribirFaltantes(@"C:\Users\usuario\Downloads\Faltantes\" + empresaNit + "_" + CompanyIdentifier + "_" + empresaNombre + ".txt", respuestas);
            }
            catch (Exception ex)
            {
                string mensajeError = ex.Message + " / " + ex.StackTrace;
                Console.WriteLine(mensajeError);
            }
        }

        /// <summary>
        /// Returns the normalized documentoNumero mapped to
        /// "ultimoAcceso|estado|verificacion|CUFE|". On any failure it prints the error and returns
        /// what was collected, usually an empty dictionary.
        /// </summary>
        private Dictionary<string, string> EjecutarConsultaFE(string empresaIdentificador, string consultaAEjecutar)
        {
            Dictionary<string, string> ListaNombreCarpetas = new();
            try
            {
                // "NIT 900.123.456-7" keeps "NIT 900.123.456" before the '-'. RemoveCharacteres
                // then reduces it to "900123456". A null identifier makes RemoveCharacteres throw,
                // and the catch returns an empty result.
                empresaIdentificador = empresaIdentificador?.Split('-')?.ElementAtOrDefault(0)?.Replace("-", "")?.Trim();
                empresaIdentificador = RemoveCharacteres(empresaIdentificador);
                // Doubling single quotes stops an embedded quote from ending the SQL literal that
                // the value is placed in.
                empresaIdentificador = empresaIdentificador.Replace("'", "''");
                string cadenaConexion = GuardarEventosProcesamiento.CadenaConexionFEPrd;
                string consulta = "SELECT empresaIdentificador,documentoNumero,empresaNombre,ultimoAcceso,documentoFecha,clienteCorreo,clienteNombre,documentoTipo,SUBSTRING(documentoCUFE, 1, 100) as documentoCUFE,SUBSTRING(documentoEnviadoDIAN, 1, 100),documentoArchivoNombreXML,SUBSTRING(documentoEstadoDIAN, 1, 25) as documentoEstadoDIAN,SUBSTRING(documentoEstadoDIANVerificacionFuncional, 1, 3000) as documentoEstadoDIANVerificacionFuncional,documentoEstadoSendGrid,documentoParametrosEnvio,documentoConfiguracionProcesamiento,documentoFechaEnvioDIAN,documentoFechaRespuestaDIAN,documentoAppResponseDIAN ";
                switch (consultaAEjecutar)
                {
                    case "FEVP":
                        // FEVP and NEVP keep only rows with status "Procesado Correctamente."; the
                        // 2242 table is read with no status filter.
                        consulta = consulta + $" FROM FacturaElectronicaDetalle WHERE empresaIdentificador = '{empresaIdentificador}'and documentoEstadoDIAN = 'Procesado Correctamente.'";
                        break;
                    case "2242":
                        consulta = consulta + $" FROM FacturaElectronicaDetalle2242 WHERE empresaIdentificador = '{empresaIdentificador}'";
                        break;
                    case "NEVP":
                        consulta = consulta + $" FROM NominaElectronicaDetalle WHERE empresaIdentificador = '{empresaIdentificador}'and documentoEstadoDIAN = 'Procesado Correctamente.'";
                        break;
                }
                DataSet dataSetCompany = EjecutarSelect.SeleccionarSelect(consulta, cadenaConexion);
                Console.WriteLine("Cantidad de Documentos: " + (dataSetCompany.Tables["EjecucionSelect"].Rows.Count - 1).ToString());
                foreach (DataRow dr in dataSetCompany.Tables["EjecucionSelect"].Rows)
                {
                    // Removing '-' and '.' turns "FE-001.5" into "FE0015". This is the same
                    // normalization ArmarYEjecutarConsultas applies, so keys from both sides
                    // match. A repeated number keeps its first row.
                    if (!ListaNombreCarpetas.ContainsKey(dr["documentoNumero"].ToString().Replace("-", "").Replace(".", "")))
                    {
                        ListaNombreCarpetas.Add((dr["documentoNumero"].ToString().Replace("-", "").Replace(".", "")), (dr["ultimoAcceso"].ToString() + "|" + dr["documentoEstadoDIAN"].ToString() + "|" + dr["documentoEstadoDIANVerificacionFuncional"].ToString() + "|" + dr["documentoCUFE"].ToString() + "|"));
                    }
                    Console.WriteLine(dr["documentoNumero"].ToString());
                }
            }
            catch (Exception ex)
            {
                string mensajeError = ex.Message + " / " + ex.StackTrace;
                Console.WriteLine(mensajeError);
            }
            return ListaNombreCarpetas;
        }

        /// <summary>
        /// Reads every DocumentoNumero from DocumentoEstado through the company connection string
        /// prefixed with "MySQL|". Values are left empty because CompararFaltantes uses only keys.
        /// Errors are printed and yield the partial or empty set, which makes every central
        /// document count as missing.
        /// </summary>
        private Dictionary<string, string> ArmarYEjecutarConsultas(string baseDatosDocumentos, string keySetting, Dictionary<string, string> dictDocumentoProcesados, string empresaNit)
        {
            Dictionary<string, string> ListaNombreCarpetas = new();
            try
            {
                string cadenaConexion = "MySQL|" + baseDatosDocumentos;
                string consulta = "SELECT DocumentoNumero FROM DocumentoEstado;";
                DataSet dataSetCompany = EjecutarSelect.SeleccionarSelect(consulta, cadenaConexion);
                Console.WriteLine("Cantidad de Documentos: " + (dataSetCompany.Tables["EjecucionSelect"].Rows.Count - 1).ToString());
                foreach (DataRow dr in dataSetCompany.Tables["EjecucionSelect"].Rows)
                {
                    if (!ListaNombreCarpetas.ContainsKey(dr["DocumentoNumero"].ToString().Replace("-", "").Replace(".", "")))
                    {
                        ListaNombreCarpetas.Add((dr["DocumentoNumero"].ToString().Replace("-", "").Replace(".", "")), "");
                    }
                    Console.WriteLine(dr["DocumentoNumero"].ToString());
                }
            }
            catch (Exception ex)
            {
                string mensajeError = ex.Message + " / " + ex.StackTrace;
                Console.WriteLine(mensajeError);
            }
            return ListaNombreCarpetas;
        }

        /// <summary>
        /// Looks for Configuraciones/&lt;identificador&gt;.json under the folder from the first
        /// config line, with its "RutaConfiguracionesIndexador=" prefix removed.
        /// </summary>
        public Companies GetCompanyByCcompanyIdentifier(string companyIdentifier)
        {
            string rutaFileProcesamiento = ParametrosAEjecutar.ElementAtOrDefault(0)?.Trim();
            rutaFileProcesamiento = rutaFileProcesamiento.Replace("RutaConfiguracionesIndexador=", "");
            var companyFile = Path.Combine(rutaFileProcesamiento, "Configuraciones", $"{companyIdentifier}.json");
            if (!File.Exists(companyFile)) {
                // Order matters: "ACMEProduccionFacturador" becomes "ACME". Removing "Produccion"
                // first would leave "ACMEFacturador".
                var tryWithoutProduction = companyIdentifier.Replace("ProduccionFacturador", "");
                tryWithoutProduction = tryWithoutProduction.Replace("Produccion", "");
                companyFile = Path.Combine(rutaFileProcesamiento, "Configuraciones", $"{tryWithoutProduction}.json");
                
                if (!File.Exists(companyFile))
                    throw new FileNotFoundException($"No existe archivo de configuracion {companyFile}");
            }

            var jsonString = File.ReadAllBytes(companyFile);
            // The byte overload of JsonSerializer reads the file as UTF-8. A JSON literal null
            // returns null, which the caller's null-conditionals absorb.
            var currentCompany = JsonSerializer.Deserialize<Companies>(jsonString);
            return currentCompany;
        }
        private string RemoveCharacteres(string cadenaALimpiar)
        {
            // "NIT" and "nit" are removed separately because Replace is case-sensitive, so
            // mixed-case forms such as "Nit" stay.
            string[] datosLimpiar = { "NIT", ".", "nit", ":" };
            string datosLimpios = cadenaALimpiar;
            foreach (string datoLimpiar in datosLimpiar)
            {
                datosLimpios = datosLimpios.Replace(datoLimpiar, "")?.Trim();
            }
            return datosLimpios;
        }

        /// <summary>
        /// Write errors are printed and swallowed, so the company still counts as processed in the
        /// progress output.
        /// </summary>
        private void EscribirFaltantes(string rutaArchivoNuevo, ArrayList datosEscribir)
        {
            try
            {
                EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacionA(rutaArchivoNuevo, datosEscribir);
            }
            catch (Exception Error)
            {
                string mensajeError = Error.Message + " / " + Error.StackTrace;
                Console.WriteLine(mensajeError);
            }
        }
    }
}
