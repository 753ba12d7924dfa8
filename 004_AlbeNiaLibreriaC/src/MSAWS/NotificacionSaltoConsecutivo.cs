/*
 * Finds gaps in the document numbering that each configured company produced during the previous
 * day, and e-mails each company a table of the missing numbers. The constructor must succeed
 * first. It loads the company list from a pipe-separated text file, three SQL statements from an
 * .ini file, the connection string and the HTML template, and it rethrows on any failure. For each
 * company, IniciarProcesamiento then queries the day's documents and groups their numeric parts by
 * prefix and type. It lists every number missing between each group's lowest and highest value,
 * drops those the verification query finds, and mails the rest. An error in one company is logged
 * and the loop moves on to the next.
 */
using static AlbeNia.Libreria.GuardarEventosProcesamiento;
using System.Text;
using System;
using AlbeNia.LibreriaC.Utilidades;
using AlbeNia.BaseDatos;
using System.Collections.Generic;
using AlbeNia.Libreria;
using System.Linq;
using System.IO;
using System.Text.Json;
using AlbeNia.LibreriaC.Email;
using Dapper.Contrib.Extensions;

namespace AlbeNia.LibreriaC.MSAWS
{
    public class NotificacionSaltoConsecutivo
    {

        /// <summary>
        /// Companies read from ConfiguracionNotificacionSaltoConsecutivo.txt. This is null when
        /// that file is absent, which makes IniciarProcesamiento return without doing anything.
        /// </summary>
        private readonly List<ConfiguracionNotificacionSaltoConsecutivo> empresasConfiguradas;
        private readonly OperacionesBaseDatos operacionesBaseDatos;
        /// <summary>
        /// These hold lines one to three of the .ini file, in that order. sqlPrefijos is only
        /// checked for content before processing. sqlDocumentosProcesados is bound to
        /// empresaIdentificador, fechaInicial and fechaFinal, and sqlVerificarDocumentos to
        /// empresaIdentificador, numeroDocumento and documentoTipo. A line the file lacks leaves
        /// its field null.
        /// </summary>
        private readonly string sqlPrefijos;
        private readonly string sqlDocumentosProcesados;
        private readonly string sqlVerificarDocumentos;
        /// <summary>
        /// HTML body template. string.Format fills argument 0 with the company identifier, 1 with
        /// the missing count, 2 and 3 with the start and end of the date window, and 4 with the
        /// table.
        /// </summary>
        private readonly string plantillaHtml;

        /// <summary>
        /// Constructor de la clase
        /// </summary>
        /// <param name="configuracionSQLiteProcesos"></param>
        public NotificacionSaltoConsecutivo(string configuracionSQLiteProcesos)
        {
            ConsultarProcesoNRA nraProceso = new();
            try
            {
                // The file named by configuracionSQLiteProcesos holds a path to the SQLite
                // database. If that path is blank or the file does not exist, the default
                // RutaPrincipal.ConexionProcesosSQlite connection is used instead.
                string rutaConexion = configuracionSQLiteProcesos.LeerArchivoAString()!;
                string cadenaConexionProcesosProcesamiento = !string.IsNullOrWhiteSpace(rutaConexion) && File.Exists(rutaConexion) ? string.Format(RutaPrincipal.CadenaConexionSQlite, rutaConexion) : RutaPrincipal.ConexionProcesosSQlite;
                nraProceso.ConsultarProceso("NOTIFICACION FEVP RECHAZADOS", cadenaConexionProcesosProcesamiento);

                string rutaConfiguracion = Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, "ConfiguracionNotificacionSaltoConsecutivo.txt");
                empresasConfiguradas = ExtraerConfiguraciones(rutaConfiguracion);

                string rutaProcesamientoSQL = Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, "NotificacionSaltoConsecutivoConfiguracion.ini");
                List<string>? archivo = rutaProcesamientoSQL.LeerArchivoALista();
                // ElementAtOrDefault returns null for lines the file lacks, and archivo?. keeps an
                // unreadable file from throwing here. Content is checked later in
                // IniciarProcesamiento.
                sqlPrefijos = archivo?.ElementAtOrDefault(0);
                sqlDocumentosProcesados = archivo?.ElementAtOrDefault(1);
                sqlVerificarDocumentos = archivo?.ElementAtOrDefault(2);

                // CadenaConexionFEPrd is a pipe-separated value whose second field is the
                // connection string. With no pipe in it, this yields null.
                string? cadenaConexionFe = CadenaConexionFEPrd.Split('|')?.ElementAtOrDefault(1);
                // A 120-second command timeout is added only when the string does not already
                // mention timeout, so a configured value is not duplicated. Example:
                // "Server=x;Database=y;" becomes "Server=x;Database=y;default command
                // timeout=120;".
                if (cadenaConexionFe.IsValidString() && !cadenaConexionFe!.Contains("timeout"))
                {
                    cadenaConexionFe += "default command timeout=120;";
                }

                operacionesBaseDatos = new OperacionesBaseDatos(cadenaConexionFe!);
                plantillaHtml = LeerArchivos.LeerArchivoAString(RutaPrincipal.RutaConfigOEmail + "CorreoNotificacionSaltoConsecutivoPlantilla.html", Encoding.UTF8)!;

            }
            catch (Exception e)
            {

                // Any failure is recorded both as an error event and in the NotificacionRechazados
                // log. It is then rethrown with a bare throw, which keeps the stack trace, so no
                // partly built instance is ever returned.
                ProcesarEventos evento = new();
                evento.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _", "",
                e.Message, e.StackTrace, "", "",
                "", "", "", "");
                EscribirArchivosLogs.EscribirError($"{e.Message} / {e.StackTrace}", "NotificacionRechazados");

                throw;
            }
        }

        /// <summary>
        /// Inicia el procesamiento de envio de notificaciones por saltos de consecutivos
        /// </summary>
        public void IniciarProcesamiento()
        {
            // Nothing is sent unless the template and the first two SQL statements have content
            // and the company file was found. An empty company list simply skips the loop.
            if (!(plantillaHtml.IsValidString() && sqlPrefijos.IsValidString() && sqlDocumentosProcesados.IsValidString()) || empresasConfiguradas == null)
            {
                return;
            }

            // Item 13 of the shared configuration is a pipe-separated mail setup, read once for
            // all companies. EnviarNotificacionResolucion uses its fields 0, 1, 2, 6 and 7.
            string[] configuracionEmail = RutaPrincipal.DatosConfiguracion![13]!.ToString().Split('|');

            foreach (ConfiguracionNotificacionSaltoConsecutivo empresa in empresasConfiguradas)
            {
                // Each company gets its own try block. A failure in any query, grouping or send is
                // written to the NotificacionSaltoConsecutivo log, and the next company is still
                // processed.
                try
                {
                    List<FacturaElectronicaDetalleTemp>? listaDocumentos = ObtenerDocumentosEmpresa(empresa.empresaIdentificador!);

                    if (listaDocumentos == null || !listaDocumentos.Any())
                    {
                        continue;
                    }

                    if (empresa.ProccessNotes == false)
                    {
                        // Unless the company's fourth configuration field is true, documents of
                        // types "91", "92" and "95" that have no prefix are removed before
                        // grouping. They therefore produce no gaps and no mail.
                        listaDocumentos.RemoveAll(x => (x.documentoTipo == "91" || x.documentoTipo == "92" || x.documentoTipo == "95") && !x.documentoPrefijo.IsValidString());
                    }

                    // Keys are "prefix_type" for prefixed documents and "companyId_type" for the
                    // rest. Each value holds the parsed numbers of that group.
                    Dictionary<string, Documentos>? prefijosFusionadosConsecuitvos = FusionarPrefijosYDocumentos(listaDocumentos, empresa.empresaIdentificador!);

                    if (prefijosFusionadosConsecuitvos == null || !prefijosFusionadosConsecuitvos.Any())
                    {
                        continue;
                    }

                    Dictionary<string, List<string>> consecutivosFaltantes = new();

                    foreach (KeyValuePair<string, Documentos> par in prefijosFusionadosConsecuitvos)
                    {
                        if (!par.Value.ListaConsecutivos!.Any())
                        {
                            continue;
                        }

                        long[] consecutivosOrdenados = par.Value.ListaConsecutivos!.ToArray();
                        // Unprefixed groups are recognised by their key containing the company
                        // identifier, and their missing numbers are reported bare. Otherwise the
                        // prefix is the key text before the first underscore, so key "FE_01"
                        // yields entries such as "FE7".
                        bool hayPrefijo = par.Key.IsValidString() && !par.Key.Contains(empresa.empresaIdentificador!);


                        List<string>? consecutivosFaltantesEmpresaDocumentoEspecifico;
                        if (hayPrefijo)
                        {
                            string prefijo = par.Key.Split('_').ElementAtOrDefault(0)!;
                            consecutivosFaltantesEmpresaDocumentoEspecifico = ConsecutivosFaltantes(prefijo, consecutivosOrdenados, consecutivosOrdenados.Length);
                        }
                        else
                        {
                            consecutivosFaltantesEmpresaDocumentoEspecifico = ConsecutivosFaltantes(string.Empty, consecutivosOrdenados, consecutivosOrdenados.Length);
                        }

                        if (consecutivosFaltantesEmpresaDocumentoEspecifico == null || consecutivosFaltantesEmpresaDocumentoEspecifico.Count == 0)
                        {
                            continue;
                        }

                        // Candidates are checked against the database using the group's document
                        // type. Only those the verification query does not return are kept.
                        consecutivosFaltantesEmpresaDocumentoEspecifico = ConsecutivosFaltantesEnBd(empresa.empresaIdentificador!, consecutivosFaltantesEmpresaDocumentoEspecifico, par.Value.TipoDocumento!);

                        if (consecutivosFaltantesEmpresaDocumentoEspecifico != null && consecutivosFaltantesEmpresaDocumentoEspecifico.Count > 0)
                        {
                            // Add cannot collide here, because the keys come from another
                            // dictionary.
                            consecutivosFaltantes.Add(par.Key, consecutivosFaltantesEmpresaDocumentoEspecifico);
                        }
                    }

                    if (!consecutivosFaltantes.Any())
                    {
                        continue;
                    }

                    // Total count of missing numbers over all groups, shown through template
                    // argument 1. Example: 2 missing in FE_01 plus 3 in the unprefixed group gives
                    // 5.
                    int documentosConSaltoConsecutivo = consecutivosFaltantes.Sum(x => x.Value.Count);
                    string tablaHtml = GenerarStringHTMLTablaNotificacion(consecutivosFaltantes);

                    EnviarNotificacionResolucion(empresa, configuracionEmail!, tablaHtml, documentosConSaltoConsecutivo);
                }
                catch (Exception e)
                {
                    EscribirArchivosLogs.EscribirError($"{e.Message}/{e.StackTrace}", "NotificacionSaltoConsecutivo");
                }
            }
        }

        /// <summary>
        /// Valida que los faltantes no esten en la base de datos
        /// </summary>
        private List<string> ConsecutivosFaltantesEnBd(string empresaIdentificador, List<string> numerosFaltantes, string documentoTipo)
        {
            // Candidates are sent in chunks of 10,000, so one query never carries more values than
            // that. The results of all chunks are pooled before the comparison.
            IEnumerable<IEnumerable<string>> listasSplipeadas = numerosFaltantes.SplitList(10000);
            List<string> consecutivosExistentes = new();

            foreach (IEnumerable<string> chunk in listasSplipeadas)
            {
                consecutivosExistentes.AddRange(operacionesBaseDatos.Select<string>(sqlVerificarDocumentos, new { empresaIdentificador, numeroDocumento = chunk, documentoTipo }));
            }

            // Except removes every candidate the database returned and also collapses duplicates.
            // Example: candidates FE7 and FE8, with FE8 found, give [FE7].
            return numerosFaltantes.Except(consecutivosExistentes).ToList();
        }

        /// <summary>
        /// Busca los consecutivos faltantes
        /// </summary>
        /// <param name="prefijo"></param>
        /// <param name="consecutivos"></param>
        /// <param name="numeroConsecutivos"></param>
        private List<string> ConsecutivosFaltantes(string prefijo, long[] consecutivos, int numeroConsecutivos)
        {
            List<string> lista = new();

            try
            {
                // The loop walks every value from the first element to the last, while
                // indiceConsecutivos points at the next value expected to be present. The array
                // must therefore be ascending with no repeats for the result to be exact. Example:
                // prefix "FE" and [5, 6, 9]. Values 5 and 6 match and advance the index, 7 and 8
                // do not match 9 and are added, and 9 matches, giving ["FE7", "FE8"].
                int indiceConsecutivos = 0;

                for (long i = consecutivos[0]; i <= consecutivos[numeroConsecutivos - 1]; i++)
                {

                    if (consecutivos[indiceConsecutivos] != i)
                    {
                        lista.Add($"{prefijo}{i}");
                    }
                    else
                    {
                        indiceConsecutivos += 1;
                    }

                }
            }
            catch (Exception e)
            {
                // An empty array makes consecutivos[0] throw. The message is printed and an empty
                // list is returned.
                Console.WriteLine(e.Message);
            }

            return lista;
        }

        /// <summary>
        /// Fusionar prefijos y guardar los consecuitvos
        /// </summary>
        /// <param name="listaDocumentos"></param>
        private Dictionary<string, Documentos> FusionarPrefijosYDocumentos(IEnumerable<FacturaElectronicaDetalleTemp> listaDocumentos, string empresaIdentificador)
        {
            Dictionary<string, Documentos> agrupadorPrefijo = new();

            foreach (FacturaElectronicaDetalleTemp? documento in listaDocumentos)
            {
                // A prefixed number carries the prefix in its text, so the first
                // documentoPrefijo.Length characters are dropped and the rest is parsed. Example:
                // prefix "FE", number "FE123" and type "01" give 123 under key "FE_01". A
                // remainder that is not a whole number skips the document. A number shorter than
                // its prefix makes Substring throw, which ends that company's run.
                if (documento.documentoPrefijo.IsValidString())
                {
                    string consecutivoStr = documento.documentoNumero!.Substring(documento.documentoPrefijo!.Length);
                    if (long.TryParse(consecutivoStr, out long consecutivoInt))
                    {
                        string prefijoTipo = $"{documento.documentoPrefijo!}_{documento.documentoTipo}";

                        if (!agrupadorPrefijo.ContainsKey(prefijoTipo))
                        {
                            agrupadorPrefijo[prefijoTipo] = new()
                            {
                                ListaConsecutivos = new List<long>(),
                                Prefijo = documento.documentoPrefijo,
                                TipoDocumento = documento.documentoTipo
                            };
                        }

                        agrupadorPrefijo[prefijoTipo].ListaConsecutivos!.Add(consecutivoInt);
                    }
                }
                else
                {
                    // An unprefixed number must parse as a whole. It is grouped under the company
                    // identifier so it never mixes with a prefixed series.
                    if (long.TryParse(documento.documentoNumero, out long consecutivoInt))
                    {
                        string prefijoTipo = $"{empresaIdentificador}_{documento.documentoTipo}";

                        if (!agrupadorPrefijo.ContainsKey(prefijoTipo))
                        {
                            agrupadorPrefijo[prefijoTipo] = new()
                            {
                                ListaConsecutivos = new List<long>(),
                                Prefijo = documento.documentoPrefijo,
                                TipoDocumento = documento.documentoTipo
                            };
                        }

                        agrupadorPrefijo[prefijoTipo].ListaConsecutivos!.Add(consecutivoInt);
                    }
                }
            }

            return agrupadorPrefijo;
        }

        /// <summary>
        /// Obtiene los documentos del ultimo dia
        /// </summary>
        /// <param name="empresaIdentificador"></param>
        private List<FacturaElectronicaDetalleTemp>? ObtenerDocumentosEmpresa(string empresaIdentificador)
        {
            // The window runs from yesterday 00:00:00 to today 00:00:00 in local time, passed as
            // text. Whether the end is included depends on sqlDocumentosProcesados. Example: a run
            // at any hour of day D gives D-1 00:00:00 to D 00:00:00.
            DateTime ayer = DateTime.Now;

            var parametros = new
            {
                empresaIdentificador,
                fechaInicial = $"{ayer.AddDays(-1):yyyy-MM-dd} 00:00:00",
                fechaFinal = $"{ayer:yyyy-MM-dd} 00:00:00",
            };

            return operacionesBaseDatos.Select<FacturaElectronicaDetalleTemp>(sqlDocumentosProcesados, parametros).ToList();
        }

        /// <summary>
        /// Extrae las configuraciones del archivo
        /// </summary>
        /// <param name="rutaConfiguraiones"></param>
        private List<ConfiguracionNotificacionSaltoConsecutivo>? ExtraerConfiguraciones(string rutaConfiguraiones)
        {
            // A blank or missing path returns null rather than an empty list, and
            // IniciarProcesamiento treats that as nothing to do.
            if (!rutaConfiguraiones.IsValidString() || !File.Exists(rutaConfiguraiones))
            {
                return null;
            }

            List<ConfiguracionNotificacionSaltoConsecutivo> listaConfiguracion;
            string[] configuracionFromFile = File.ReadAllLines(rutaConfiguraiones);

            listaConfiguracion = new(configuracionFromFile.Length);
            foreach (string linea in configuracionFromFile.Where(x => x.IsValidString()))
            {
                // Each non-blank line is identifier|name|recipients|flag, and lines with fewer
                // than three fields are skipped. The flag is true only when a fourth field exists
                // and bool.TryParse reads it as true; otherwise it is false. Example:
                // "900|Name|list|true" enables notes processing.
                string[] campos = linea.Split('|');
                if (campos.Length <= 2)
                {
                    continue;
                }

                listaConfiguracion.Add(
                    new ConfiguracionNotificacionSaltoConsecutivo
                    {
                        empresaIdentificador = campos.ElementAtOrDefault(0)!,
                        nombreEmpresa = campos.ElementAtOrDefault(1)!,
                        direccionesCorreoDestino = campos.ElementAtOrDefault(2)!,
                        ProccessNotes = campos.ElementAtOrDefault(3) is string competeNote && bool.TryParse(campos.ElementAtOrDefault(3), out bool note) && note
                    }
                );
            }

            return listaConfiguracion;
        }

        /// <summary>
        /// Genera el HTML para la notificacion
        /// </summary>
        /// <param name="listaDocumento"></param>
        private string GenerarStringHTMLTablaNotificacion(Dictionary<string, List<string>> listaDocumento)
        {
            StringBuilder documentosNotificar = new();

            // The header row is followed by one row per missing number. All groups are written in
            // dictionary order, with no separator between them.
            documentosNotificar.Append("<table style=\"border-collapse:collapse;width:75%;font-family:Arial;size:3;\">")
                .Append("<tr><td style=\"" + "width:75%;font-size:16px;color:#667D96;border:1px solid #000000;text-align:center;" + "\"><B>Consecutivos Faltantes<B></td></tr>");

            try
            {

                foreach (KeyValuePair<string, List<string>> par in listaDocumento)
                {
                    foreach (string consecutivo in par.Value)
                    {
                        documentosNotificar.Append("<tr><td style=\"" + "border:1px solid #000000;text-align:center;" + "\">")
                                .Append(consecutivo)
                            .Append("</td></tr>");
                    }
                }
            }
            catch (Exception e)
            {
                // A failure while building rows is recorded as a mail event, and the partial table
                // is still closed and returned.
                ProcesarEventos evento = new();
                evento.ProcesarEventos(RutaPrincipal.EventoCorreo, "", "_ _ _ _", "",
                e.Message, e.StackTrace, "", "",
                "", "", "", "");
            }

            documentosNotificar.Append("</table>");

            return documentosNotificar.ToString().HtmlDecode();
        }

        /// <summary>
        /// Envia el correo de la notificacion a la empresa configurada
        /// </summary>
        /// <param name="configuracion"></param>
        /// <param name="configuracionEmail"></param> 
        /// <param name="mensajeCuerpo"></param>
        private void EnviarNotificacionResolucion(ConfiguracionNotificacionSaltoConsecutivo configuracion, string[] configuracionEmail, string mensajeCuerpo, int cantidad)
        {
            // Field 1 of the mail setup may list several senders separated by commas; only the
            // first one, trimmed, is used.
            string correoEnvio = configuracionEmail![1].Contains(",") ? configuracionEmail[1].Split(',')[0]!.Trim() : configuracionEmail[1].Trim();
            string asunto = $"FEVP - Notificacion Salto Consecutivo {configuracion.nombreEmpresa}";
            DateTime ahora = DateTime.Now;
            // The date window is recomputed from the current time. It matches the one used by
            // ObtenerDocumentosEmpresa only when both run on the same day.
            string plantillaCorreo = string.Format(plantillaHtml!, configuracion.empresaIdentificador, cantidad, $"{ahora.AddDays(-1):yyyy-MM-dd} 00:00:00", $"{ahora:yyyy-MM-dd} 00:00:00", mensajeCuerpo);

            EnviarCorreos correo = new(correoEnvio!, configuracion.direccionesCorreoDestino!, null, null, asunto, plantillaCorreo, null, configuracionEmail[7]!, configuracionEmail[6]!, configuracionEmail[2]!, "Notificación FEVP");
            // Field 0 selects the transport: any value containing "SMTP" sends through SMTP, and
            // anything else goes through the API.
            if (configuracionEmail[0]!.Contains("SMTP"))
            {
                correo.EnviarCorreoSMTP();
            }
            else
            {
                correo.EnviarCorreoAPI();
            }

        }
    }

    /// <summary>
    /// Numbers collected for one prefix/type key. Prefijo is null or empty for the groups keyed by
    /// company identifier.
    /// </summary>
    internal class Documentos
    {
        public List<long>? ListaConsecutivos { get; set; }
        public string? TipoDocumento { get; set; }
        public string? Prefijo { get; set; }
    }
    /// <summary>
    /// One parsed line of the company configuration file.
    /// </summary>
    internal class ConfiguracionNotificacionSaltoConsecutivo
    {
        public string? empresaIdentificador { get; set; }
        public string? nombreEmpresa { get; set; }
        public string? direccionesCorreoDestino { get; set; }
        public bool ProccessNotes { get; set; }
    }

    /// <summary>
    /// Row shape read by sqlDocumentosProcesados. The Dapper.Contrib Table and ExplicitKey
    /// attributes map it to FacturaElectronicaDetalle, with documentoNumero and documentoTipo as
    /// caller-supplied key columns.
    /// </summary>
    [Table("FacturaElectronicaDetalle")]
    internal class FacturaElectronicaDetalleTemp
    {
        [ExplicitKey]
        public string? documentoNumero { get; set; }
        [ExplicitKey]
        public string? documentoTipo { get; set; }
        public string? documentoPrefijo { get; set; }
    }
}
