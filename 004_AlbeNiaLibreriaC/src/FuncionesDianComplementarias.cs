/*
 * Helper routines for DIAN electronic documents. CalcularNombreArchivo builds an output file name
 * from the NIT, a code, the two-digit current year and a per-NIT consecutive number. That number
 * is looked up, or generated and stored, in invoice or payroll database tables, and is emitted in
 * hexadecimal. Other methods map a configured document type to its standard value, read a stored
 * document record into a fixed-key dictionary, copy a resolution's security data into the shared
 * GuardarEventosProcesamiento values, test for the contingency flag file and compute the NIT check
 * digit. Most public methods catch exceptions, log them through Eventos and return an empty or
 * partly filled result instead of throwing.
 */
using AlbeNia.BaseDatos;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Modelos.TablasBaseDatos;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;


namespace AlbeNia.LibreriaC
{
    /// <summary>
    /// An instance holds only the logger and the index of the document being processed, so it can
    /// be reused across documents.
    /// </summary>
    public class FuncionesDianComplementarias
    {
        #region Variables

        /// <summary>
        /// Logger used by the catch blocks; each error event carries the file being processed and
        /// the document index followed by "_ _ _ _".
        /// </summary>
        private readonly ProcesarEventos Eventos = new ProcesarEventos();
        /// <summary>
        /// Copy of GuardarEventosProcesamiento.DocumentoIndiceAProcesar, refreshed at the start of
        /// most public methods and used as the prefix of logged events.
        /// </summary>
        private string IndiceProcesado = "";

        #endregion

        #region Funciones

        /// <summary>
        /// The result is prefijo + NIT padded to 10 digits + codigoDIANPT + two-digit year +
        /// consecutive in hex padded to 8. Example: ProviderID "900123456-7" with assigned
        /// consecutive 26 gives NIT "0900123456" and consecutive "1A", then "0000001A". Any
        /// tipoOperacion other than "FEVP" uses the payroll tables. On any exception the event is
        /// logged and "" is returned.
        /// </summary>
        public string CalcularNombreArchivo(string ProviderID, string prefijoNombreArchivo, string nombreArchivoAProcesar, string codigoDIANPT, string documentoNumero, string tipoOperacion = "FEVP")
        {
            string nombreArchivo = "";
            IndiceProcesado = GuardarEventosProcesamiento.DocumentoIndiceAProcesar;
            // The year comes from the clock at call time, not from the document.
            string anio = DateTime.Now.ToString("yy");

            try
            {
                // validar que el ProviderID solo tenga el nit
                if (ProviderID.Contains("-"))
                {
                    // Keeps the text before the first hyphen, so "900123456-7" and "900123456"
                    // look up the same consecutive rows.
                    ProviderID = ProviderID.Split('-')[0];
                }

                string consecutivo = string.Empty;

                if (tipoOperacion == "FEVP")
                {
                    consecutivo = RecuperarConsecutivoDocumento(ProviderID, documentoNumero);
                }
                else
                {
                    consecutivo = RecuperarConsecutivoDocumentoNomina(ProviderID, documentoNumero);
                }


                // PadLeft never truncates, so a NIT longer than 10 characters or a hex value
                // longer than 8 characters is kept whole and makes the name longer.
                nombreArchivo = prefijoNombreArchivo + ProviderID.PadLeft(10, '0') + codigoDIANPT + anio + consecutivo.PadLeft(8, '0');
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoError, nombreArchivoAProcesar, GuardarEventosProcesamiento.DocumentoIndiceAProcesar + "_ _ _ _", "", ex.Message, ex.StackTrace);
            }
            return nombreArchivo;
        }

        /// <summary>
        /// Returns the consecutive already recorded for this document number and NIT, so
        /// reprocessing a document reuses its number. Only when no row exists is a new number
        /// generated and inserted with the current timestamp. The stored decimal value is returned
        /// as uppercase hexadecimal, for example 255 becomes "FF".
        /// </summary>
        private string RecuperarConsecutivoDocumento(string nitObligado, string numeroDocumento)
        {
            // The connection string is the second '|' separated field of configuration entry 308.
            // The payroll variant reads the same entry, so both pairs of tables are reached
            // through one connection string.
            string conexionLLAVES = Convert.ToString(RutaPrincipal.DatosConfiguracion[308]).Split('|')[1];
            BaseDatos.OperacionesBaseDatos operacionesBD = new BaseDatos.OperacionesBaseDatos(conexionLLAVES);
            var consecutivoEncontrado = operacionesBD.SelectUnico<ConsecutivosDTO>("SELECT documentoConsecutivo,documentoNumero,documentoFecha,documentoNitObligado,documentoConsecutivoAsignado FROM Consecutivos Where documentoNumero=@parametro1 AND documentoNitObligado=@parametro2;", numeroDocumento, nitObligado);

            if (consecutivoEncontrado == null)
            {
                var nuevoConsecutivoAsignado = GenerarNuevoConsecutivo(nitObligado, operacionesBD);
                consecutivoEncontrado = new ConsecutivosDTO(numeroDocumento, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), nitObligado, nuevoConsecutivoAsignado);
                operacionesBD.Insertar(consecutivoEncontrado);
            }

            // Convert.ToInt32 throws if the stored value is not numeric; the exception reaches the
            // catch in CalcularNombreArchivo, which then returns "".
            var valor = Convert.ToInt32(consecutivoEncontrado.DocumentoConsecutivoAsignado);
            return valor.ToString("X");
        }

        /// <summary>
        /// Same lookup-or-create sequence as RecuperarConsecutivoDocumento, but against
        /// ConsecutivosNomina and ConsecutivoNomina, so payroll numbering is kept apart from
        /// invoice numbering for the same NIT.
        /// </summary>
        private string RecuperarConsecutivoDocumentoNomina(string nitObligado, string numeroDocumento)
        {
            string conexionLLAVES = Convert.ToString(RutaPrincipal.DatosConfiguracion[308]).Split('|')[1];
            BaseDatos.OperacionesBaseDatos operacionesBD = new BaseDatos.OperacionesBaseDatos(conexionLLAVES);
            var consecutivoEncontrado = operacionesBD.SelectUnico<ConsecutivosNominaDTO>("SELECT documentoConsecutivo,documentoNumero,documentoFecha,documentoNitObligado,documentoConsecutivoAsignado FROM ConsecutivosNomina Where documentoNumero=@parametro1 AND documentoNitObligado=@parametro2;", numeroDocumento, nitObligado);

            if (consecutivoEncontrado == null)
            {
                var nuevoConsecutivoAsignado = GenerarNuevoConsecutivoNomina(nitObligado, operacionesBD);
                consecutivoEncontrado = new ConsecutivosNominaDTO(numeroDocumento, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), nitObligado, nuevoConsecutivoAsignado);
                operacionesBD.Insertar(consecutivoEncontrado);
            }

            var valor = Convert.ToInt32(consecutivoEncontrado.DocumentoConsecutivoAsignado);
            return valor.ToString("X");
        }

        /// <summary>
        /// Advances the per-NIT counter in table Consecutivo (id = NIT, value = last number issued)
        /// to the next number that this NIT has not already assigned in Consecutivos. Example:
        /// stored value "5" with 6 already assigned; 6 is skipped, 7 is free, the counter is saved
        /// as "7" and "7" is returned.
        /// </summary>
        private string GenerarNuevoConsecutivo(string nitObligado, OperacionesBaseDatos operacionesBD)
        {
            var consecutivoGeneral = operacionesBD.SelectUnico<ConsecutivoDTO>("SELECT id,value FROM Consecutivo Where id=@parametro1;", nitObligado);
            // On first use for a NIT, a counter starting at "0" is inserted and read back, so the
            // first number issued is 1.
            if (consecutivoGeneral == null)
            {
                operacionesBD.Insertar(new ConsecutivoDTO(nitObligado, "0"));
                consecutivoGeneral = operacionesBD.SelectUnico<ConsecutivoDTO>("SELECT id,value FROM Consecutivo Where id=@parametro1;", nitObligado);
            }

            var continuar = true;
            var siguienteIndice = 0;
            while (continuar)
            {
                // The value is advanced in memory on each pass, and only the final value is
                // written back.
                siguienteIndice = Convert.ToInt32(consecutivoGeneral.Value) + 1;
                consecutivoGeneral.Value = string.Format("{0}", siguienteIndice);

                // A number counts as taken if any document of this NIT already holds it, so
                // numbers already present in Consecutivos are skipped even when the counter is
                // behind them.
                var consecutivoValido = operacionesBD.SelectUnico<ConsecutivosDTO>("SELECT documentoConsecutivo,documentoNumero,documentoFecha,documentoNitObligado,documentoConsecutivoAsignado FROM Consecutivos Where documentoNitObligado=@parametro1 AND documentoConsecutivoAsignado=@parametro2;", nitObligado, consecutivoGeneral.Value);

                if (consecutivoValido == null)
                {
                    continuar = false;
                }
            }

            // Persists the advanced counter; the caller inserts the document row afterwards, so
            // the new number ends up recorded in both tables.
            operacionesBD.Update(consecutivoGeneral);

            return string.Format("{0}", siguienteIndice);
        }

        /// <summary>
        /// Payroll counterpart of GenerarNuevoConsecutivo, using ConsecutivoNomina as the counter
        /// and ConsecutivosNomina to detect numbers already taken.
        /// </summary>
        private string GenerarNuevoConsecutivoNomina(string nitObligado, OperacionesBaseDatos operacionesBD)
        {
            var consecutivoGeneral = operacionesBD.SelectUnico<ConsecutivoNominaDTO>("SELECT id,value FROM ConsecutivoNomina Where id=@parametro1;", nitObligado);
            if (consecutivoGeneral == null)
            {
                operacionesBD.Insertar(new ConsecutivoNominaDTO(nitObligado, "0"));
                consecutivoGeneral = operacionesBD.SelectUnico<ConsecutivoNominaDTO>("SELECT id,value FROM ConsecutivoNomina Where id=@parametro1;", nitObligado);
            }

            var continuar = true;
            var siguienteIndice = 0;
            while (continuar)
            {
                siguienteIndice = Convert.ToInt32(consecutivoGeneral.Value) + 1;
                consecutivoGeneral.Value = string.Format("{0}", siguienteIndice);

                var consecutivoValido = operacionesBD.SelectUnico<ConsecutivosNominaDTO>("SELECT documentoConsecutivo,documentoNumero,documentoFecha,documentoNitObligado,documentoConsecutivoAsignado FROM ConsecutivosNomina Where documentoNitObligado=@parametro1 AND documentoConsecutivoAsignado=@parametro2;", nitObligado, consecutivoGeneral.Value);

                if (consecutivoValido == null)
                {
                    continuar = false;
                }
            }

            operacionesBD.Update(consecutivoGeneral);

            return string.Format("{0}", siguienteIndice);
        }

        /// <summary>
        /// Doubles single quotes so a value can sit inside a quoted literal of the configured query
        /// template, for example O'Neil becomes O''Neil; null stays null.
        /// </summary>
        private static string EscaparValorSql(string valor)
        {
            return valor?.Replace("'", "''");
        }

        /// <summary>
        /// Reads the document-type configuration file, where each line is "configured|standard",
        /// and returns the standard value of the first line whose first field equals tipoDocumento.
        /// It returns "" when no line matches, and also (after logging) when reading fails or a
        /// matching line has no second field.
        /// </summary>
        public string ConvertirTipoDocumentoConfiguradoAEstandar(string nombreArchivoAProcesar, string tipoDocumento)
        {
            string tipoDocumentoEncontrado = "";
            IndiceProcesado = GuardarEventosProcesamiento.DocumentoIndiceAProcesar;

            try
            {
                ArrayList tiposDocumentos = LeerArchivos.LeerArchivoAArrayList(RutaPrincipal.RutaConfigOFacturaElectronicaVPTiposDocumentosElectronicos, null);
                foreach (string configTipoDocumento in tiposDocumentos)
                {
                    // The comparison is exact and case-sensitive, and break keeps the first match
                    // when a type appears more than once.
                    if (configTipoDocumento.Split('|').ElementAtOrDefault(0) == tipoDocumento)
                    {
                        tipoDocumentoEncontrado = configTipoDocumento.Split('|')[1];
                        break;
                    }
                }
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoError, nombreArchivoAProcesar, IndiceProcesado + "_ _ _ _", "", ex.Message, ex.StackTrace);
            }
            return tipoDocumentoEncontrado;
        }

        /// <summary>
        /// Same lookup as ConsultarDatosFEVPEnBDFE, except that the configured query is changed to
        /// select a row whose documentoTipo differs from the given one, with the same number and
        /// NIT.
        /// </summary>
        public Dictionary<string, string> ConsultarDatosFEVPEnBDFEQueNoSeaTipo(string nitObligadoAFacturar, string documentoNumero, string documentoTipo, string nombreArchivoAProcesar)
        {
            Dictionary<string, string> resultado = new Dictionary<string, string>();
            IndiceProcesado = GuardarEventosProcesamiento.DocumentoIndiceAProcesar;

            try
            {
                //Consultar Datos En La Base De Datos
                string query = Convert.ToString(RutaPrincipal.DatosConfiguracion[301]);
                // The inversion only takes effect if entry 301 contains exactly
                // "documentoTipo='{2}';"; otherwise the query runs unchanged.
                query = query.Replace("documentoTipo='{2}';", "documentoTipo!='{2}';");

                // Placeholders in the template: {0} is the document number, {1} the NIT and {2}
                // the type, each with its quotes doubled first.
                string queryFormateoSQLCredenciales = string.Format(query, EscaparValorSql(documentoNumero), EscaparValorSql(nitObligadoAFacturar), EscaparValorSql(documentoTipo));

                EscribirArchivosDesdeDataSet leerBD = new EscribirArchivosDesdeDataSet();
                // The query is passed as both arguments, and the output name is made by replacing
                // every "txt" in the file name with "csv". Only the first returned line is read as
                // the record.
                ArrayList informacionDocumentoFE = leerBD.EscribirArchivoDesdeDatasetReemplazo(queryFormateoSQLCredenciales, queryFormateoSQLCredenciales, nombreArchivoAProcesar.Replace("txt", "csv"));

                // Fields are '|' separated. When the reader reports "Error:" in the first field,
                // 24 empty fields stand in, so every key is still added with "".
                string[] datos = informacionDocumentoFE[0].ToString().Split('|');
                if (datos[0].Trim() == "Error:") {
                    datos = new string[] { "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "" };
                }

                // Fields 0 to 23 map by position to the keys below. A row with fewer than 24
                // fields throws partway through; the catch logs it and the dictionary is returned
                // with only the keys added before that point.
                resultado.Add("empresaIdentificador", datos[0]);
                resultado.Add("documentoNumero", datos[1]);
                resultado.Add("empresaNombre", datos[2]);

                ConvertirFechas convertirFechas = new ConvertirFechas();
                // A blank date stays ""; any other value is converted to the application's date
                // format.
                resultado.Add("documentoFecha", String.IsNullOrWhiteSpace(datos[3]) ? "" : convertirFechas.ConvertirFechaAFormatoAlbeNia(datos[3], false));
                resultado.Add("documentoEstado", datos[4]);
                resultado.Add("clienteCorreo", datos[5]);
                resultado.Add("clienteNombre", datos[6]);
                resultado.Add("documentoTipo", datos[7]);
                resultado.Add("ultimoAcceso", datos[8]);
                resultado.Add("ipPeticion", datos[9]);
                resultado.Add("motivoRechazo", datos[10]);
                resultado.Add("estadoDelete", datos[11]);
                resultado.Add("documentoCUFE", datos[12]);
                resultado.Add("documentoQR", datos[13]);
                resultado.Add("documentoEnviadoDIAN", datos[14]);
                resultado.Add("documentoArchivoNombreXML", datos[15]);
                resultado.Add("documentoFechaERP", datos[16]);
                resultado.Add("documentoEstadoDIAN", datos[17]);
                resultado.Add("documentoParametrosFirma", datos[18]);
                resultado.Add("documentoEstadoDIANVerificacionFuncional", datos[19]);
                resultado.Add("documentoEstadoSendGrid", datos[20]);
                resultado.Add("documentoParametrosEnvio", datos[21]);
                resultado.Add("documentoParametrosConsulta", datos[22]);
                resultado.Add("documentoConfiguracionProcesamiento", datos[23]);
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, nombreArchivoAProcesar, IndiceProcesado + "_ _ _ _", "", ex.Message, ex.StackTrace);
            }
            return resultado;
        }

        /// <summary>
        /// Reads the stored record for this number, NIT and type with configured query 301 and
        /// returns it as a dictionary with 24 fixed keys. On error it logs and returns whatever had
        /// been filled.
        /// </summary>
        public Dictionary<string, string> ConsultarDatosFEVPEnBDFE(string nitObligadoAFacturar, string documentoNumero, string documentoTipo, string nombreArchivoAProcesar)
        {
            Dictionary<string, string> resultado = new Dictionary<string, string>();
            IndiceProcesado = GuardarEventosProcesamiento.DocumentoIndiceAProcesar;

            try
            {
                //Consultar Datos En La Base De Datos
                string query = Convert.ToString(RutaPrincipal.DatosConfiguracion[301]);

                string queryFormateoSQLCredenciales = string.Format(query, EscaparValorSql(documentoNumero), EscaparValorSql(nitObligadoAFacturar), EscaparValorSql(documentoTipo));

                EscribirArchivosDesdeDataSet leerBD = new EscribirArchivosDesdeDataSet();
                ArrayList informacionDocumentoFE = leerBD.EscribirArchivoDesdeDatasetReemplazo(queryFormateoSQLCredenciales, queryFormateoSQLCredenciales, nombreArchivoAProcesar.Replace("txt", "csv"));

                string[] datos = informacionDocumentoFE[0].ToString().Split('|');
                if (datos[0].Trim() == "Error:")
                {
                    datos = new string[] { "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "" };
                }

                resultado.Add("empresaIdentificador", datos[0]);
                resultado.Add("documentoNumero", datos[1]);
                resultado.Add("empresaNombre", datos[2]);

                ConvertirFechas convertirFechas = new ConvertirFechas();
                resultado.Add("documentoFecha", String.IsNullOrWhiteSpace(datos[3]) ? "" : convertirFechas.ConvertirFechaAFormatoAlbeNia(datos[3], false));
                resultado.Add("documentoEstado", datos[4]);
                resultado.Add("clienteCorreo", datos[5]);
                resultado.Add("clienteNombre", datos[6]);
                resultado.Add("documentoTipo", datos[7]);
                resultado.Add("ultimoAcceso", datos[8]);
                resultado.Add("ipPeticion", datos[9]);
                resultado.Add("motivoRechazo", datos[10]);
                resultado.Add("estadoDelete", datos[11]);
                resultado.Add("documentoCUFE", datos[12]);
                resultado.Add("documentoQR", datos[13]);
                resultado.Add("documentoEnviadoDIAN", datos[14]);
                resultado.Add("documentoArchivoNombreXML", datos[15]);
                resultado.Add("documentoFechaERP", datos[16]);
                resultado.Add("documentoEstadoDIAN", datos[17]);
                resultado.Add("documentoParametrosFirma", datos[18]);
                resultado.Add("documentoEstadoDIANVerificacionFuncional", datos[19]);
                resultado.Add("documentoEstadoSendGrid", datos[20]);
                resultado.Add("documentoParametrosEnvio", datos[21]);
                resultado.Add("documentoParametrosConsulta", datos[22]);
                resultado.Add("documentoConfiguracionProcesamiento", datos[23]);
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, nombreArchivoAProcesar, IndiceProcesado + "_ _ _ _", "", ex.Message, ex.StackTrace);
            }
            return resultado;
        }

        /// <summary>
        /// Payroll variant of the positional read. The row has 25 fields, and clienteIdentificador
        /// at position 7 shifts every later key by one. ElementAtOrDefault gives null for a missing
        /// field instead of throwing, so a short row produces null values rather than a partial
        /// dictionary.
        /// </summary>
        public Dictionary<string, string> ConsultarDatosNEVPEnBD(string nitObligadoAFacturar, string documentoNumero, string documentoTipo, string nombreArchivoAProcesar)
        {
            Dictionary<string, string> resultado = new Dictionary<string, string>();
            IndiceProcesado = GuardarEventosProcesamiento.DocumentoIndiceAProcesar;

            try
            {
                //Consultar Datos En La Base De Datos
                string query = Convert.ToString(RutaPrincipal.DatosConfiguracion[301]);
                string queryFormateoSQLCredenciales = string.Format(query, EscaparValorSql(documentoNumero), EscaparValorSql(nitObligadoAFacturar), EscaparValorSql(documentoTipo));

                EscribirArchivosDesdeDataSet leerBD = new EscribirArchivosDesdeDataSet();
                ArrayList informacionDocumentoNE = leerBD.EscribirArchivoDesdeDatasetReemplazo(queryFormateoSQLCredenciales, queryFormateoSQLCredenciales, nombreArchivoAProcesar.Replace("txt", "csv"));

                string[] datos = informacionDocumentoNE[0].ToString().Split('|');
                if (datos[0].Trim() == "Error:") {
                    // The fallback has 24 entries, so in the error case
                    // documentoConfiguracionProcesamiento (index 24) gets null, not "".
                    datos = new string[] { "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "" };
                }

                resultado.Add("empresaIdentificador", datos.ElementAtOrDefault(0));
                resultado.Add("documentoNumero", datos.ElementAtOrDefault(1));
                resultado.Add("empresaNombre", datos.ElementAtOrDefault(2));
                ConvertirFechas convertirFechas = new ConvertirFechas();
                // datos[3] is read only after the blank check, which also rejects a missing
                // element.
                resultado.Add("documentoFecha", String.IsNullOrWhiteSpace(datos.ElementAtOrDefault(3)) ? "" : convertirFechas.ConvertirFechaAFormatoAlbeNia(datos[3], false));
                resultado.Add("documentoEstado", datos.ElementAtOrDefault(4));
                resultado.Add("clienteCorreo", datos.ElementAtOrDefault(5));
                resultado.Add("clienteNombre", datos.ElementAtOrDefault(6));
                resultado.Add("clienteIdentificador", datos.ElementAtOrDefault(7));
                resultado.Add("documentoTipo", datos.ElementAtOrDefault(8));
                resultado.Add("ultimoAcceso", datos.ElementAtOrDefault(9));
                resultado.Add("ipPeticion", datos.ElementAtOrDefault(10));
                resultado.Add("motivoRechazo", datos.ElementAtOrDefault(11));
                resultado.Add("estadoDelete", datos.ElementAtOrDefault(12));
                resultado.Add("documentoCUFE", datos.ElementAtOrDefault(13));
                resultado.Add("documentoQR", datos.ElementAtOrDefault(14));
                resultado.Add("documentoEnviadoDIAN", datos.ElementAtOrDefault(15));
                resultado.Add("documentoArchivoNombreXML", datos.ElementAtOrDefault(16));
                resultado.Add("documentoFechaERP", datos.ElementAtOrDefault(17));
                resultado.Add("documentoEstadoDIAN", datos.ElementAtOrDefault(18));
                resultado.Add("documentoParametrosFirma", datos.ElementAtOrDefault(19));
                resultado.Add("documentoEstadoDIANVerificacionFuncional", datos.ElementAtOrDefault(20));
                resultado.Add("documentoEstadoSendGrid", datos.ElementAtOrDefault(21));
                resultado.Add("documentoParametrosEnvio", datos.ElementAtOrDefault(22));
                resultado.Add("documentoParametrosConsulta", datos.ElementAtOrDefault(23));
                resultado.Add("documentoConfiguracionProcesamiento", datos.ElementAtOrDefault(24));
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, nombreArchivoAProcesar, IndiceProcesado + "_ _ _ _", "", ex.Message, ex.StackTrace);
            }
            return resultado;
        }

        public Dictionary<string, string> ConsultarDatosNevpEnBd(string nitObligadoAFacturar, string documentoNumero, string nombreArchivoAProcesar)
        {
            Dictionary<string, string> resultado = new Dictionary<string, string>();
            IndiceProcesado = GuardarEventosProcesamiento.DocumentoIndiceAProcesar;

            try
            {
                //Consultar Datos En La Base De Datos
                string[] consultaPlantilla = Convert.ToString(RutaPrincipal.DatosConfiguracion[301]).Split('|');
                string consulta = consultaPlantilla[2].Replace("'{0}'", "@parametro1").Replace("'{1}'", "@parametro2").Replace("'{2}'", "@parametro3").Remove(0, 1);

                OperacionesBaseDatos operacionesBD = new BaseDatos.OperacionesBaseDatos(consultaPlantilla[1]);
                var resultadoNominaBD = operacionesBD.SelectUnico<NominaElectronicaDetalle>(consulta, documentoNumero, nitObligadoAFacturar, "102");
                if (resultadoNominaBD == null)
                {
                    resultadoNominaBD = operacionesBD.SelectUnico<NominaElectronicaDetalle>(consulta, documentoNumero, nitObligadoAFacturar, "103");
                }

                resultado.Add("empresaIdentificador", resultadoNominaBD?.empresaIdentificador ?? "");
                resultado.Add("documentoNumero", resultadoNominaBD?.documentoNumero ?? "");
                resultado.Add("empresaNombre", resultadoNominaBD?.empresaNombre ?? "");

                ConvertirFechas convertirFechas = new ConvertirFechas();
                // The date is formatted as yyyy-MM-dd before conversion, so
                // ConvertirFechaAFormatoAlbeNia always receives the same input format.
                string date = resultadoNominaBD != null ? resultadoNominaBD.documentoFecha.ToString("yyyy-MM-dd") : null;

                resultado.Add("documentoFecha", String.IsNullOrWhiteSpace(date) ? "" : convertirFechas.ConvertirFechaAFormatoAlbeNia(date, false));
                resultado.Add("documentoEstado", resultadoNominaBD != null ? resultadoNominaBD.documentoEstado.ToString() : "" ?? "");
                resultado.Add("clienteCorreo", resultadoNominaBD?.clienteCorreo ?? "");
                resultado.Add("clienteNombre", resultadoNominaBD?.clienteNombre ?? "");

                resultado.Add("documentoTipo", resultadoNominaBD?.documentoTipo ?? "");

                // ultimoAcceso keeps the yyyy-MM-dd text and, unlike documentoFecha, is not
                // converted.
                string date1 = resultadoNominaBD != null ? resultadoNominaBD.ultimoAcceso.ToString("yyyy-MM-dd") : null;
                resultado.Add("ultimoAcceso", String.IsNullOrWhiteSpace(date1) ? "" : date1 ?? "");

                resultado.Add("ipPeticion", resultadoNominaBD?.ipPeticion ?? "");
                resultado.Add("motivoRechazo", resultadoNominaBD?.motivoRechazo ?? "");
                resultado.Add("estadoDelete", resultadoNominaBD != null ? resultadoNominaBD.estadoDelete.ToString() : "" ?? "");
                resultado.Add("documentoCUFE", resultadoNominaBD?.documentoCUFE ?? "");
                resultado.Add("documentoQR", resultadoNominaBD?.documentoQR ?? "");
                resultado.Add("documentoEnviadoDIAN", resultadoNominaBD?.documentoEnviadoDIAN ?? "");
                resultado.Add("documentoArchivoNombreXML", resultadoNominaBD?.documentoArchivoNombreXML ?? "");
                // documentoFechaERP uses the value's default ToString rather than a fixed format.
                resultado.Add("documentoFechaERP", resultadoNominaBD != null ? resultadoNominaBD.documentoFechaERP.ToString() : "" ?? "");
                resultado.Add("documentoEstadoDIAN", resultadoNominaBD?.documentoEstadoDIAN ?? "");
                resultado.Add("documentoParametrosFirma", resultadoNominaBD?.documentoParametrosFirma ?? "");
                resultado.Add("documentoEstadoDIANVerificacionFuncional", resultadoNominaBD?.documentoEstadoDIANVerificacionFuncional ?? "");
                resultado.Add("documentoEstadoSendGrid", resultadoNominaBD?.documentoEstadoSendGrid ?? "");
                resultado.Add("documentoParametrosEnvio", resultadoNominaBD?.documentoParametrosEnvio ?? "");
                resultado.Add("documentoParametrosConsulta", resultadoNominaBD?.documentoParametrosConsulta ?? "");
                resultado.Add("documentoConfiguracionProcesamiento", resultadoNominaBD?.documentoConfiguracionProcesamiento ?? "");
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, nombreArchivoAProcesar, IndiceProcesado + "_ _ _ _", "", ex.Message, ex.StackTrace);
            }
            return resultado;
        }

        /// <summary>
        /// Deja en GuardarEventosProcesamiento los datos de seguridad del obligado con que los
        /// constructores de XML calculan CUFE/CUDE, el código de seguridad y el bloque DATA: la fila
        /// de la tabla Resoluciones (que llenan ConsultarResolucionesDIAN y SincronizarRDSConSQLite
        /// desde la configuración de seguridad y la DIAN) de esa resolución y prefijo o, si no la
        /// hay (notas), la más reciente del obligado. Sin fila quedan vacíos.
        /// </summary>
        public void CargarDatosResolucion(string nitObligado, string resolucionNumero, string prefijo)
        {
            ResolucionesDTO resolucion = null;
            try
            {
                // The connection string is the second '|' field of CadenaConexionConfigPrd.
                OperacionesBaseDatos operacionesBD = new OperacionesBaseDatos(GuardarEventosProcesamiento.CadenaConexionConfigPrd.Split('|')[1]);
                // Ordering by the boolean match puts the row with this resolution number and
                // prefix first, then newer ResolucionFechaInicio values; LIMIT 1 keeps a single
                // row. Null arguments are sent as "".
                resolucion = operacionesBD.SelectUnico<ResolucionesDTO>("SELECT ObligadoNit,ResolucionNumero,ResolucionPrefijo,ResolucionClaveTecnica,ResolucionCertificado,ResolucionCertificadoClave,ResolucionPINSoftware,ResolucionIdSoftware,ResolucionCodigoPPP,ResolucionSetId FROM Resoluciones WHERE ObligadoNit=@parametro1 ORDER BY (ResolucionNumero=@parametro2 AND ResolucionPrefijo=@parametro3) DESC, ResolucionFechaInicio DESC LIMIT 1;", nitObligado ?? "", resolucionNumero ?? "", prefijo ?? "");
            }
            catch (Exception ex)
            {
                Eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", GuardarEventosProcesamiento.DocumentoIndiceAProcesar + "_ _ _ _", "", ex.Message, ex.StackTrace);
            }

            // These assignments run even after a logged failure, so every shared value is
            // overwritten, with "" when no row was read, and nothing from a previous obligado
            // remains.
            GuardarEventosProcesamiento.IdEmpresa = resolucion?.ObligadoNit ?? "";
            GuardarEventosProcesamiento.SoftwareProviderID = resolucion?.ObligadoNit ?? "";
            // The chained assignment stores the technical key in both documentoClaveTecnica and
            // TechKey; the PIN on the next line is stored the same way.
            GuardarEventosProcesamiento.documentoClaveTecnica = GuardarEventosProcesamiento.TechKey = resolucion?.ResolucionClaveTecnica ?? "";
            GuardarEventosProcesamiento.documentoPinSoftware = GuardarEventosProcesamiento.PinSoftware = resolucion?.ResolucionPINSoftware ?? "";
            GuardarEventosProcesamiento.IdSoftware = resolucion?.ResolucionIdSoftware ?? "";
            GuardarEventosProcesamiento.SetID = resolucion?.ResolucionSetId ?? "";
            GuardarEventosProcesamiento.CodigoPPP = resolucion?.ResolucionCodigoPPP ?? "";
            GuardarEventosProcesamiento.CertificadoFirma = resolucion?.ResolucionCertificado ?? "";
            GuardarEventosProcesamiento.CertificadoContrasena = resolucion?.ResolucionCertificadoClave ?? "";
        }

        /// <summary>
        /// The contingency flag is the presence of ContingenciaDian.ini at the timer path with
        /// Timer.ini swapped for that name. It is checked on every call, so creating or deleting
        /// the file switches the flag. Errors are logged and treated as no contingency.
        /// </summary>
        public bool EsContingenciaDIANFEVP()
        {
            bool contingencia;

            try
            {
                var archivoContingenciaDian = RutaPrincipal.RutaConfigOTimer.Replace("Timer.ini", "ContingenciaDian.ini");
                contingencia = File.Exists(archivoContingenciaDian);

            }
            catch (Exception ex)
            {
                ProcesarEventos eventos = new ProcesarEventos();
                eventos.ProcesarEventos(RutaPrincipal.EventoFacturaElectronica, "", "_ _ _ _", "", ex.Message, ex.StackTrace);
                contingencia = false;
            }

            return contingencia;
        }

        /// <summary>
        /// Computes the NIT check digit. Digits are weighted from the rightmost one by 3, 7, 13, 17
        /// and so on, summed and reduced modulo 11; a remainder of 0 or 1 is returned as is, and
        /// any other remainder as 11 minus it. Example "123": 3·3 + 2·7 + 1·13 = 36, 36 mod 11 = 3,
        /// so the result is "8".
        /// </summary>
        static public string CalcularDigitoVerificacion(string nit)
        {
            if (!nit.IsValidString()) return string.Empty;

            try
            {
                // Dots and hyphens are stripped before weighting.
                nit = nit.Replace(".", "").Replace("-", "").Trim();
                // Fifteen weights cap the input at 15 digits. A longer NIT indexes past the array,
                // and a non-digit character fails Convert.ToInt32; both cases end in the catch and
                // return "".
                int[] arreglo = { 3, 7, 13, 17, 19, 23, 29, 37, 41, 43, 47, 53, 59, 67, 71 };
                int x = 0, y = 0;
                string z = "";

                for (int i = 0; i < nit.Length; i++)
                {
                    z = nit[nit.Length - 1 - i].ToString();
                    y += (Convert.ToInt32(z) * arreglo[i]);
                }

                x = y % 11;
                if (x > 1) return Convert.ToString(11 - x);
                return x.ToString();
            }
            catch (Exception)
            {
                return string.Empty;
            }
        }

        #endregion
    }
}
