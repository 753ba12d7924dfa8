/*
 * Emails each configured company a table of its rejected electronic documents. The constructor
 * picks a SQLite connection and runs a process query through ConsultarProcesoNRA. It reads the SQL
 * template, the company list file and the HTML template into fields, and it logs any failure,
 * leaving fields unset. MandarNotificacion later returns without sending if any of those fields
 * are missing. It builds a quoted list of company keys, runs the query and groups the rows by
 * company. For each listed company it formats and sends one SMTP message. A failure for one
 * company is logged and the loop moves on to the next.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using AlbeNia.BaseDatos;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Utilidades;

namespace AlbeNia.LibreriaC.Email.Notificaciones
{
    public class FevpNotificacionRechazados
    {
        /// <summary>
        /// SQL text with a {0} placeholder, which MandarNotificacion fills with the quoted company
        /// keys.
        /// </summary>
        private readonly string consultaSQLEmpresas;
        private readonly string plantillaHTML;
        private readonly string renombrarCorreo;
        /// <summary>
        /// Maps each company key to its config line's first three fields: key, display name,
        /// recipient.
        /// </summary>
        private readonly Dictionary<string, List<string>> listaConfiguracionEmpresas2;

        public FevpNotificacionRechazados(string configuracionSQLiteProcesos, string nombreConfiguracion)
        {
            ConsultarProcesoNRA ConsultarProc = new ConsultarProcesoNRA();
            try
            {
                string rutaSQLite = LeerArchivos.LeerArchivoAString(configuracionSQLiteProcesos);
                // Uses the path read from the file only if it is non-blank and exists. Otherwise
                // it falls back to the default process connection.
                string ConexionSQLite =
                    (string.IsNullOrWhiteSpace(rutaSQLite) || !File.Exists(rutaSQLite)) ?
                    RutaPrincipal.ConexionProcesosSQlite :
                        string.Format(RutaPrincipal.CadenaConexionSQlite, rutaSQLite);
                ConsultarProc.ConsultarProceso(nombreConfiguracion, ConexionSQLite);
                // A null configuration name, or one without "NEVP", gives the FEVP label.
                renombrarCorreo = nombreConfiguracion?.Contains("NEVP") ?? false ? "Notificación NEVP" : "Notificación FEVP";
                consultaSQLEmpresas = RutaPrincipal.DatosConfiguracion[297].ToString();
                var rutaConfigFile = RutaPrincipal.DatosConfiguracion[348].ToString().Trim();
                listaConfiguracionEmpresas2 = File.Exists(rutaConfigFile) ? ProcesarConfiguraciones2(File.ReadAllLines(rutaConfigFile).ToList()) : null;
                plantillaHTML = LeerArchivos.LeerArchivoAString(RutaPrincipal.RutaConfigOEmail + "CorreoNotificacionRechazadasPlantilla.html", Encoding.UTF8);
            }
            catch (Exception e)
            {
                ProcesarEventos Eventos = new ProcesarEventos();
                Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _", "", e.Message, e.StackTrace, "", "", "", "", "", "");
                EscribirArchivosLogs.EscribirError(e.Message + " / " + e.StackTrace, "NotificacionRechazados");
            }
        }

        /// <summary>
        /// Splits each non-blank line on '|' and keeps lines with at least three fields, ignoring
        /// extra fields. For example, "K|N|E" becomes key "K" with list [K, N, E]. A repeated key
        /// keeps the last line.
        /// </summary>
        private Dictionary<string, List<string>> ProcesarConfiguraciones2(List<string> listaConfiguraciones)
        {
            var result = new Dictionary<string, List<string>>();
            foreach (var configAreaEmpresa in listaConfiguraciones)
            {
                if (!configAreaEmpresa.IsValidString())
                {
                    continue;
                }

                var configs = configAreaEmpresa.Split('|');
                if (configs.Length > 2)
                {
                    result[configs[0]] = new List<string> { configs[0], configs[1], configs[2] };
                }
            }

            return result;
        }

        public void MandarNotificacion()
        {
            EjecutarSelectSql consultarEmpresas = new EjecutarSelectSql();
            var configuracion = RutaPrincipal.DatosConfiguracion[13].ToString().Split('|');

            // Nothing is sent if the template, the mail settings or the company list is missing or
            // empty.
            if (!plantillaHTML.IsValidString() ||
                !ValidarParametrosConfiguracion(configuracion) ||
                listaConfiguracionEmpresas2 == null ||
                listaConfiguracionEmpresas2?.Count == 0)
            {
                return;
            }

            var nitEmpresasString = new List<string>(listaConfiguracionEmpresas2?.Keys);
            // Each key has its single quotes doubled and is wrapped in quotes, so keys A and B'C
            // become 'A','B''C'.
            var nitEmpresas = "'" + string.Join("','", nitEmpresasString.Select(nit => nit.Replace("'", "''"))) + "'";
            var queryEmpresasEvento = string.Format(consultaSQLEmpresas, nitEmpresas);
            DataSet listaFacturasConError = consultarEmpresas.SeleccionarSelect(queryEmpresasEvento);

            var columnas = listaFacturasConError?.Tables["EjecucionSelect"].Columns;
            if (columnas?.Contains("documentoNumero") == false ||
                columnas?.Contains("documentoEstadoDIANVerificacionFuncional") == false ||
                columnas?.Contains("documentoValidacionDatos") == false ||
                columnas?.Contains("documentoNumero") == false ||
                columnas?.Contains("fechaInicio") == false ||
                columnas?.Contains("fechaFin") == false)
            {
                return;
            }

            // Rows are grouped by company in query order, so LastOrDefault below reads the last
            // row returned for that company.
            Dictionary<string, List<FacturaElectronicaDetalle>> facturasFiltradas =
                        OrganizarDatos(listaFacturasConError?.Tables["EjecucionSelect"]?.Rows);
            foreach (var empresaConFacturas in facturasFiltradas)
            {
                // Companies in the results but not in the config file get no message.
                if (!listaConfiguracionEmpresas2.ContainsKey(empresaConFacturas.Key) || empresaConFacturas.Value?.Count <= 0)
                {
                    continue;
                }

                try
                {
                    // The second settings field may list addresses separated by commas. With
                    // "a,b,c", the sender is "a" and the blind copy is "b,c".
                    string emailDe =
                        configuracion[1].Contains(",") ?
                        configuracion[1].Split(',')[0] : configuracion[1];

                    string emailCopiaOculta =
                        configuracion[1].Contains(",") ?
                        configuracion[1].Replace($"{emailDe},", "") : null;

                    string nombreEnvio = configuracion[2];

                    // The subject format gets the company display name as {0} and the current
                    // local time as {1}.
                    string asuntoEmpresa = string.Format(
                        configuracion[3],
                        listaConfiguracionEmpresas2[empresaConFacturas.Key][1],
                        DateTime.Now.ToString("yyyy-MM-dd HH:mm"));

                    string servidorSMTP = configuracion[6];
                    string puertoSmtp = configuracion[7];

                    // Placeholders: {0} company name, {1} start and {2} end time of the last row,
                    // {3} document count, {4} table HTML. Because this is string.Format, any
                    // literal braces in the template must be doubled.
                    var mensajeCorreo = string.Format(
                        plantillaHTML,
                        listaConfiguracionEmpresas2[empresaConFacturas.Key][1],
                        empresaConFacturas.Value?.LastOrDefault()?.fechaInicio,
                        empresaConFacturas.Value?.LastOrDefault()?.fechaFin,
                        empresaConFacturas.Value?.Count,
                        GenerarStringHTMLTablaNotificacion(empresaConFacturas.Value)
                    );

                    string rutaImagenesCorreo = RutaPrincipal.RutaConfigOEmail;
                    // Two entries separated by '|', each a file path and a file name separated by
                    // a comma.
                    string rutaImagesFind =
                        $"{rutaImagenesCorreo}LogoEmpresa.png,LogoEmpresa.png|" +
                        $"{rutaImagenesCorreo}Reciclar.png,Reciclar.png";
                    string emailPara = listaConfiguracionEmpresas2[empresaConFacturas.Key][2];

                    EnviarCorreos enviarCorreo = new EnviarCorreos(
                        emailDe,
                        emailPara,
                        emailCopiaOculta,
                        null,
                        asuntoEmpresa,
                        mensajeCorreo,
                        rutaImagesFind,
                        puertoSmtp,
                        servidorSMTP,
                        nombreEnvio,
                        renombrarCorreo
                    );

                    enviarCorreo.EnviarCorreoSMTP();
                }
                catch (Exception e)
                {
                    ProcesarEventos Eventos = new ProcesarEventos();
                    Eventos.ProcesarEventos(RutaPrincipal.EventoCorreo, "", "_ _ _ _", "", e.Message, e.StackTrace, "", "", "", "", "", "");

                    EscribirArchivosLogs.EscribirError(e.Message + " / " + e.StackTrace, "NotificacionRechazados");
                }
            }
        }

        private Dictionary<string, List<FacturaElectronicaDetalle>> OrganizarDatos(DataRowCollection rows)
        {
            var result = new Dictionary<string, List<FacturaElectronicaDetalle>>();

            // Rows with a company key already present are appended to its list; other rows start a
            // new list.
            foreach (DataRow row in rows)
            {
                string nitEmpresa = row["empresaIdentificador"].ToString();
                if (result.ContainsKey(nitEmpresa))
                {
                    FacturaElectronicaDetalle elemento = new FacturaElectronicaDetalle
                    {
                        documentoNumero = row["documentoNumero"].ToString(),
                        documentoEstadoDIANVerificacionFuncional = row["documentoEstadoDIANVerificacionFuncional"].ToString(),
                        documentoValidacionDatos = row["documentoValidacionDatos"].ToString(),
                        fechaInicio = GenerarFechaHoraEnString(row["fechaInicio"]),
                        fechaFin = GenerarFechaHoraEnString(row["fechaFin"])
                    };
                    result[nitEmpresa].Add(elemento);
                }
                else
                {
                    var lista = new List<FacturaElectronicaDetalle>()
                    {
                        new FacturaElectronicaDetalle()
                        {
                            documentoNumero = row["documentoNumero"].ToString(),
                            documentoEstadoDIANVerificacionFuncional = row["documentoEstadoDIANVerificacionFuncional"].ToString(),
                            documentoValidacionDatos = row["documentoValidacionDatos"].ToString(),
                            fechaInicio = GenerarFechaHoraEnString(row["fechaInicio"]),
                            fechaFin = GenerarFechaHoraEnString(row["fechaFin"])
                        }
                    };
                    result[nitEmpresa] = lista;
                }
            }

            return result;
        }

        private string GenerarFechaHoraEnString(object fechayHora)
        {
            // Parses the value's text with the current culture and writes it in the invariant
            // pattern with a UTC offset. Values that fail to parse give an empty string.
            if (DateTime.TryParse(fechayHora.ToString(), out DateTime fechaFacturacionDt))
            {
                return fechaFacturacionDt.ToString("yyyy-MM-dd HH:mm:sszzz", CultureInfo.InvariantCulture);
            }
            else
            {
                return "";
            }
        }

        private string GenerarStringHTMLTablaNotificacion(List<FacturaElectronicaDetalle> listaDocumento)
        {
            StringBuilder result = new StringBuilder();
            // Starts from the header row and adds two cells per document: its number and its
            // combined verification text.
            using (HtmlTable tablaFacturaElectronica = CrearTablaNotificacion())
            {
                try
                {
                    foreach (var documento in listaDocumento)
                    {
                        HtmlTableRow row = new HtmlTableRow();
                        row.Cells.Add(new HtmlTableCell() { InnerText = documento.documentoNumero });
                        AgregarEstilosCelda(row.Cells[row.Cells.Count - 1], "10%");

                        string verificacionFuncional = ProcesarVeritficacionFuncional(documento.documentoEstadoDIANVerificacionFuncional, documento.documentoValidacionDatos);
                        row.Cells.Add(new HtmlTableCell() { InnerText = verificacionFuncional });
                        AgregarEstilosCelda(row.Cells[row.Cells.Count - 1], "90%");

                        tablaFacturaElectronica.Rows.Add(row);
                    }
                }
                catch (Exception e)
                {
                    ProcesarEventos Eventos = new ProcesarEventos();
                    Eventos.ProcesarEventos(RutaPrincipal.EventoCorreo, "", "_ _ _ _", "", e.Message, e.StackTrace, "", "", "", "", "", "");
                }

                using (TextWriter textWriter = new StringWriter())
                {
                    tablaFacturaElectronica.RenderControl(new HtmlTextWriter(textWriter));
                    // HtmlTableCell.InnerText HTML-encodes its text, so the "<B>" and "<br />"
                    // added in this class come out as entities. The whole result is passed through
                    // HtmlDecode before it is returned.
                    result.AppendFormat(textWriter.ToString());
                }
            }

            return result.ToString().HtmlDecode();
        }

        /// <summary>
        /// Joins the two texts with no separator and turns every newline and every '/' into "&lt;br
        /// /&gt;". For example, "A/B\nC" gives "A&lt;br /&gt;B&lt;br /&gt;C".
        /// </summary>
        private string ProcesarVeritficacionFuncional(string verificacionFuncional, string validacionDatos)
        {
            var result = verificacionFuncional + validacionDatos;
            return result.Replace("\n", "<br />")
                .Replace("/", "<br />");
        }

        private HtmlTable CrearTablaNotificacion()
        {
            HtmlTable tablaHtml = new HtmlTable();
            tablaHtml.Style.Add("border-collapse", "collapse");
            tablaHtml.Style.Add("width", "100%");
            tablaHtml.Style.Add("font-family", "Arial");
            tablaHtml.Style.Add("size", "3");

            HtmlTableRow headerRow = new HtmlTableRow();
            headerRow.Cells.Add(new HtmlTableCell() { InnerText = "<B>Número Documento<B>" });
            AgregarEstilosCelda(headerRow.Cells[headerRow.Cells.Count - 1], "10%", true);

            headerRow.Cells.Add(new HtmlTableCell() { InnerText = "<B>Verificación Funcional<B>" });
            AgregarEstilosCelda(headerRow.Cells[headerRow.Cells.Count - 1], "90%", true);
            tablaHtml.Rows.Add(headerRow);

            return tablaHtml;
        }

        /// <summary>
        /// Width, font size, color and centering apply only to header cells. Data cells get just
        /// the border, so their width argument has no effect.
        /// </summary>
        private void AgregarEstilosCelda(HtmlTableCell celda, string with = null, bool esCabezaColumna = false)
        {
            if (esCabezaColumna)
            {
                celda.Style.Add("width", with);
                celda.Style.Add("font-size", "16px");
                celda.Style.Add("color", "#667D96");
                celda.Style.Add("text-align", "center");
            }
            celda.Style.Add("border", "1px solid #000000");
        }

        /// <summary>
        /// Fields 1, 2, 3, 6 and 7 must pass IsValidString. These are the sender list, display
        /// name, subject format, SMTP server and port that MandarNotificacion reads.
        /// </summary>
        private bool ValidarParametrosConfiguracion(string[] configuracion)
        {
            return configuracion?.Length >= 7 &&
                configuracion?.ElementAtOrDefault(1).IsValidString() == true &&
                configuracion?.ElementAtOrDefault(2).IsValidString() == true &&
                configuracion?.ElementAtOrDefault(3).IsValidString() == true &&
                configuracion?.ElementAtOrDefault(6).IsValidString() == true &&
                configuracion?.ElementAtOrDefault(7).IsValidString() == true;
        }

        /// <summary>
        /// One query row's values as text. Every property except documentoNumero defaults to empty.
        /// </summary>
        private class FacturaElectronicaDetalle
        {
            public string documentoNumero { get; set; }
            public string documentoEstadoDIANVerificacionFuncional { get; set; } = string.Empty;
            public string documentoValidacionDatos { get; set; } = string.Empty;
            public string fechaInicio { get; set; } = string.Empty;
            public string fechaFin { get; set; } = string.Empty;
        }
    }
}
