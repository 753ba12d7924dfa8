/*
 * Emails invoice PDFs to customers with their remission PDFs and, in one flow, their XML, then
 * deletes the files it handled. The constructor reads a settings file whose first five lines hold
 * the invoice folder, the remission folder, '|'-separated company-type codes, the internal
 * template path, and '|'-separated NITs. It then calls ConsultarProceso with a SQLite path and
 * loads the shared email settings and templates. Each run lists the folders once, reads every
 * invoice's metadata, finds attachments whose file names contain the referenced names, sends one
 * email per invoice through EnviarCorreo, and lets EliminarArchivos remove the invoice and its
 * attachments.
 */
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Email;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;

namespace AlbeNia.LibreriaC.MSAWS
{
    public class MirelorEnvioCorreoFacturaConRemision
    {
        private readonly string rutaFacturas;
        private readonly string rutaRemisiones;
        /// <summary>
        /// Company-type codes from the third settings line. An invoice whose EmpresaTipo is among
        /// them, and whose NIT is not in conditionalNit, must have every remission present before
        /// it is sent.
        /// </summary>
        private readonly string[] conditionalCodes;
        /// <summary>
        /// NITs from the fifth settings line. A listed NIT moves the invoice to the flow that needs
        /// only the XML, even when its company type is listed.
        /// </summary>
        private readonly string[] conditionalNit;
        private readonly string plantillaCorreo;
        private readonly string plantillaCorreoInterna;
        /// <summary>
        /// Field 13 of the shared configuration, split on '|', with three more values appended.
        /// Later code reads it by position: 0 picks the transport, 1 the sender, and 2, 3, 6 and 7
        /// go to EnviarCorreos. Position 10 is the subject format, 11 and 13 are metadata key
        /// lists, 12 is the template path, 18 is an override recipient, 19 is the third
        /// EnviarCorreos argument, and 20 holds the images.
        /// </summary>
        private readonly List<string> configuracionEmail;
        private readonly ExtraerMetaData extraerMetadata;

        public MirelorEnvioCorreoFacturaConRemision(string rutaArchivoConfiguracion, string configuracionSQLiteProcesos)
        {
            //Paso 1: Validar y dar de alta el proceso
            var DataProceso = new ConsultarProcesoNRA();
            var configMirelorFEElem = LeerArchivos.LeerArchivoALista(rutaArchivoConfiguracion, System.Text.Encoding.UTF8);
            // The first two lines are read by index and so must exist. Later lines are read with
            // ElementAtOrDefault and may be missing.
            rutaFacturas = configMirelorFEElem?[0]?.Trim();
            rutaRemisiones = configMirelorFEElem?[1]?.Trim();
            conditionalCodes = configMirelorFEElem?.ElementAtOrDefault(2)?.Trim()?.Split("|".ToCharArray(), System.StringSplitOptions.RemoveEmptyEntries);
            conditionalNit = configMirelorFEElem?.ElementAtOrDefault(4)?.Trim()?.Split("|".ToCharArray(), System.StringSplitOptions.RemoveEmptyEntries);
            extraerMetadata = new ExtraerMetaData();
            var blueCard = LeerArchivos.LeerArchivoAString(configuracionSQLiteProcesos);
            // configuracionSQLiteProcesos names a file whose content is a SQLite path. If that
            // content is blank or the path does not exist, the default connection is used;
            // otherwise the path is placed into the connection string format.
            string rutaSQlite = string.IsNullOrWhiteSpace(blueCard) || !File.Exists(blueCard)
                    ? AlbeNia.Libreria.RutaPrincipal.ConexionProcesosSQlite : string.Format(AlbeNia.Libreria.RutaPrincipal.CadenaConexionSQlite, blueCard);
            DataProceso.ConsultarProceso("MIRELOR PANAMA FACTURA", rutaSQlite);
            configuracionEmail = LeerArchivos.ProcesarYPartirCampoConfiguracion(13, "|");
            // Templates are loaded only when the email settings were found; otherwise both
            // templates stay null.
            if (configuracionEmail?.Count > 0)
            {
                // These three values are added after the split fields, so their positions depend
                // on how many fields entry 13 holds.
                configuracionEmail.Add(RutaPrincipal.DatosConfiguracion[267].ToString());
                configuracionEmail.Add(RutaPrincipal.DatosConfiguracion[281].ToString());
                configuracionEmail.Add(RutaPrincipal.DatosConfiguracion[352].ToString());
                // Entry 12 holds the customer template path with a "Ruta-" prefix. A missing file
                // leaves that template null.
                var rutaPlantilla = configuracionEmail[12].Replace("Ruta-", "").Trim();
                plantillaCorreo = File.Exists(rutaPlantilla) ? LeerArchivos.LeerArchivoAString(rutaPlantilla, System.Text.Encoding.UTF8) : default;
                var rutaPlantillaInterna = configMirelorFEElem?.ElementAtOrDefault(3)?.Trim();
                plantillaCorreoInterna = File.Exists(rutaPlantillaInterna) ? LeerArchivos.LeerArchivoAString(rutaPlantillaInterna, System.Text.Encoding.UTF8) : default;
            }
        }

        /// <summary>
        /// Sends one email per invoice PDF with its remission PDFs and the XML named in its
        /// metadata. The customer or internal template is chosen by document type.
        /// </summary>
        public void IniciarProcesoRemisionYXml()
        {
            //Paso 2: Carga Inicial de las Rutas.                
            string[] listaDocumentosPdf = Directory.GetFiles(rutaFacturas, "*.pdf", SearchOption.AllDirectories);
            // All three listings are taken once before the loop, so files that arrive during the
            // run wait for the next call.
            string[] listaXML = Directory.GetFiles(rutaFacturas, "*.xml", SearchOption.AllDirectories);
            string[] listaArchivosAdjuntosPdf = Directory.GetFiles(rutaRemisiones, "*.pdf", SearchOption.AllDirectories);
            //Paso 3: Búsqueda de la coincidencias de los archivos adjuntos y el envío de los correos                        
            foreach (string item in listaDocumentosPdf)
            {
                // Earlier iterations delete files, so a listed invoice may already be gone.
                if (!File.Exists(item))
                {
                    continue;
                }
                var metadataDocumento = ExtraerMetadatos(item);
                // Unlike the single-value lookups below, this lookup throws when the invoice has
                // no DocumentoRemision entry, and that ends the whole run.
                var extraerMetadatoRemision = ExtraerMetadatoEspecifico(metadataDocumento, "DocumentoRemision:");
                string extraerMetadatoPathXml = ExtraerMetadatoEspecificoSimple(metadataDocumento, "NombreXML:");
                string metadatoTipoEmpresa = ExtraerMetadatoEspecificoSimple(metadataDocumento, "EmpresaTipo:");
                string metadatoEmpresaNit = ExtraerMetadatoEspecificoSimple(metadataDocumento, "EmpresaNit:");
                // Requires an exact, case-sensitive match on facturadeventa. Any other value,
                // including a missing key, selects the internal template.
                bool metaEsFacturaTercero = ExtraerMetadatoEspecificoSimple(metadataDocumento, "DocumentoTipoEstandar:") == "facturadeventa";
                List<string> rutaAdjuntos = BuscarArchivosAdjuntos(extraerMetadatoRemision, listaArchivosAdjuntosPdf);
                List<string> rutaAdjuntosXml = BuscarArchivosAdjuntos(extraerMetadatoPathXml, listaXML);
                // The list now holds the remission matches followed by at most one XML.
                rutaAdjuntos.AddRange(rutaAdjuntosXml);
                bool validarCodigosConfig = conditionalCodes.Any(elemnt => elemnt == metadatoTipoEmpresa);
                bool validarNitConfig = conditionalNit.Any(elemnt => elemnt == metadatoEmpresaNit);
                // A listed company type with an unlisted NIT needs every remission. Any other
                // combination takes the else branch, which needs only the XML.
                if (validarCodigosConfig && !validarNitConfig)
                {
                    // Requires one file per remission name plus the XML. DocumentoRemision (R1,R2)
                    // gives 2 names, so 3 files are needed. A "-" still counts as a name but is
                    // never searched, so an invoice whose value is only "-" never reaches this
                    // count, and its files stay for a later run.
                    if (rutaAdjuntos.Count == extraerMetadatoRemision.Length + 1)
                    {
                        // Entry 11 gives the metadata keys for the customer name and CUFE. Entry
                        // 13 gives the keys for plazoRealEntrega, camionKey, puertaEntrega,
                        // clienteCorreo (index 3) and correoAdjunto (index 4).
                        var camposCorreo = configuracionEmail[11].Split(new char[] { ',' });
                        var camposRemision = configuracionEmail[13].Split(new char[] { ',' });
                        string nombreCliente = ExtraerMetadatoEspecificoSimple(metadataDocumento, camposCorreo[0]);
                        string cufeFactura = ExtraerMetadatoEspecificoSimple(metadataDocumento, camposCorreo[1]);
                        string plazoRealEntrega = ExtraerMetadatoEspecificoSimple(metadataDocumento, camposRemision[0]);
                        string camionKey = ExtraerMetadatoEspecificoSimple(metadataDocumento, camposRemision[1]);
                        string puertaEntrega = ExtraerMetadatoEspecificoSimple(metadataDocumento, camposRemision[2]);
                        string correoAdjunto = ExtraerMetadatoEspecificoSimple(metadataDocumento, camposRemision[4]);
                        string clienteCorreo = ExtraerMetadatoEspecificoSimple(metadataDocumento, camposRemision[3]);
                        // Without a usable customer email and name, no email is sent, yet the
                        // files below are still deleted.
                        if (!EsInvalido(clienteCorreo) && !EsInvalido(nombreCliente))
                        {
                            // The subject format takes the customer name as {0} and the CUFE as
                            // {1}.
                            string asuntoCorreo = string.Format(configuracionEmail[10], nombreCliente, cufeFactura);
                            
                            // Usar plantilla según el tipo de metadato
                            string cuerpoCorreo = string.Empty;
                            if (metaEsFacturaTercero)
                            {
                                // The customer template receives four arguments, {0} to {3}; the
                                // internal template below receives only {0} and {1}.
                                cuerpoCorreo = string.Format(plantillaCorreo, new object[] { plazoRealEntrega, camionKey, puertaEntrega, correoAdjunto });
                            }
                            else
                            {
                                cuerpoCorreo = string.Format(plantillaCorreoInterna, plazoRealEntrega, camionKey);
                            }

                            //Anexo Factura
                            rutaAdjuntos.Add(item);
                            //Envia Correo
                            EnviarCorreo(rutaAdjuntos, clienteCorreo, asuntoCorreo, cuerpoCorreo, configuracionEmail?.ElementAtOrDefault(20));
                        }
                        //Elimina las facturas de la ruta
                        EliminarArchivos(item, rutaAdjuntos);
                    }
                }
                else
                {
                    // Here only the XML has to be found. Remission PDFs are attached and deleted
                    // when present but are not required, and an invoice without its XML is left in
                    // place.
                    if (rutaAdjuntosXml.Count > 0)
                    {
                        // Same field extraction, template choice and sending as in the branch
                        // above.
                        var camposCorreo = configuracionEmail[11].Split(new char[] { ',' });
                        var camposRemision = configuracionEmail[13].Split(new char[] { ',' });
                        string nombreCliente = ExtraerMetadatoEspecificoSimple(metadataDocumento, camposCorreo[0]);
                        string cufeFactura = ExtraerMetadatoEspecificoSimple(metadataDocumento, camposCorreo[1]);
                        string plazoRealEntrega = ExtraerMetadatoEspecificoSimple(metadataDocumento, camposRemision[0]);
                        string camionKey = ExtraerMetadatoEspecificoSimple(metadataDocumento, camposRemision[1]);
                        string puertaEntrega = ExtraerMetadatoEspecificoSimple(metadataDocumento, camposRemision[2]);
                        string correoAdjunto = ExtraerMetadatoEspecificoSimple(metadataDocumento, camposRemision[4]);
                        string clienteCorreo = ExtraerMetadatoEspecificoSimple(metadataDocumento, camposRemision[3]);
                        if (!EsInvalido(clienteCorreo) && !EsInvalido(nombreCliente))
                        {
                            string asuntoCorreo = string.Format(configuracionEmail[10], nombreCliente, cufeFactura);
                            
                            // Usar plantilla según el tipo de metadato
                            string cuerpoCorreo = string.Empty;
                            if (metaEsFacturaTercero)
                            {
                                cuerpoCorreo = string.Format(plantillaCorreo, new object[] { plazoRealEntrega, camionKey, puertaEntrega, correoAdjunto });
                            }
                            else
                            {
                                cuerpoCorreo = string.Format(plantillaCorreoInterna, plazoRealEntrega, camionKey);
                            }

                            //Anexo Factura
                            rutaAdjuntos.Add(item);
                            //Envia Correo
                            EnviarCorreo(rutaAdjuntos, clienteCorreo, asuntoCorreo, cuerpoCorreo, configuracionEmail?.ElementAtOrDefault(20));
                        }
                        //Elimina las facturas de la ruta
                        EliminarArchivos(item, rutaAdjuntos);
                    }
                }
            }
        }

        /// <summary>
        /// Flow without XML: it needs exactly one file per remission name and always uses the
        /// customer template.
        /// </summary>
        public void IniciarProcesoRemision()
        {
            try
            {
                //Paso 2: Carga Inicial de las Rutas.                
                string[] listaDocumentosPdf = Directory.GetFiles(rutaFacturas, "*.pdf", SearchOption.AllDirectories);
                string[] listaArchivosAdjuntosPdf = Directory.GetFiles(rutaRemisiones, "*.pdf", SearchOption.AllDirectories);
                //Paso 3: Búsqueda de la coincidencias de los archivos adjuntos y el envío de los correos                        
                foreach (var item in listaDocumentosPdf)
                {
                    var metadataDocumento = ExtraerMetadatos(item);
                    var extraerMetadatoRemision = ExtraerMetadatoEspecifico(metadataDocumento, "DocumentoRemision:");
                    List<string> rutaAdjuntos = BuscarArchivosAdjuntos(extraerMetadatoRemision, listaArchivosAdjuntosPdf);
                    // Every remission name must match a file. With a "-" value nothing is
                    // searched, so the count stays one short and the invoice is kept.
                    if (rutaAdjuntos.Count == extraerMetadatoRemision.Length)
                    {
                        var camposCorreo = configuracionEmail[11].Split(new char[] { ',' });
                        var camposRemision = configuracionEmail[13].Split(new char[] { ',' });
                        string nombreCliente = ExtraerMetadatoEspecificoSimple(metadataDocumento, camposCorreo[0]);
                        string cufeFactura = ExtraerMetadatoEspecificoSimple(metadataDocumento, camposCorreo[1]);
                        string plazoRealEntrega = ExtraerMetadatoEspecificoSimple(metadataDocumento, camposRemision[0]);
                        string camionKey = ExtraerMetadatoEspecificoSimple(metadataDocumento, camposRemision[1]);
                        string puertaEntrega = ExtraerMetadatoEspecificoSimple(metadataDocumento, camposRemision[2]);
                        string correoAdjunto = ExtraerMetadatoEspecificoSimple(metadataDocumento, camposRemision[4]);
                        string clienteCorreo = ExtraerMetadatoEspecificoSimple(metadataDocumento, camposRemision[3]);
                        if (!EsInvalido(clienteCorreo) && !EsInvalido(nombreCliente))
                        {
                            string asuntoCorreo = string.Format(configuracionEmail[10], nombreCliente, cufeFactura);
                            string cuerpoCorreo = string.Format(plantillaCorreo, new object[] { plazoRealEntrega, camionKey, puertaEntrega, correoAdjunto });

                            //Anexo Factura
                            rutaAdjuntos.Add(item);

                            //Envia Correo
                            EnviarCorreo(rutaAdjuntos, clienteCorreo, asuntoCorreo, cuerpoCorreo, configuracionEmail?.ElementAtOrDefault(20));
                        }
                        //Elimina las facturas de la ruta
                        EliminarArchivos(item, rutaAdjuntos);
                    }
                }
            }
            catch (Exception)
            {
                throw;
            }
        }
        /// <summary>
        /// Sends one message with all attachment paths joined by commas. A valid entry 18 redirects
        /// every message to that address and clears entry 19's value. Semicolons in the recipient
        /// are turned into commas.
        /// </summary>
        private void EnviarCorreo(List<string> archivosAdjuntos, string clienteCorreo, string asuntoCorreo, string cuerpoCorreo, string imagenesMensaje)
        {
            try
            {
                string de = configuracionEmail[1].Split(new char[] { ',' })[0].Trim();
                var emailConfigurado = configuracionEmail[18];
                var correoOriginal = configuracionEmail[19];
                if (!EsInvalido(emailConfigurado))
                {
                    clienteCorreo = emailConfigurado;
                    correoOriginal = string.Empty;
                }
                string adjuntos = string.Join(",", archivosAdjuntos);
                var correo = new EnviarCorreos(de, clienteCorreo.Replace(";", ","), correoOriginal,
                adjuntos, asuntoCorreo, cuerpoCorreo, imagenesMensaje, configuracionEmail[7], configuracionEmail[6], configuracionEmail[2], configuracionEmail[3]);

                // Entry 0 chooses the transport: a value containing SendGrid uses the API, and
                // anything else uses SMTP.
                if (configuracionEmail[0].Contains("SendGrid"))
                {
                    correo.EnviarCorreoAPI();
                }
                else
                {
                    correo.EnviarCorreoSMTP();
                }
            }
            catch (Exception) { throw; }
        }

        /// <summary>
        /// Deletes the invoice first and then each attachment. After sending, the invoice is also
        /// in the attachment list, so its second delete finds no file and does nothing. An
        /// exception stops the remaining deletions.
        /// </summary>
        private void EliminarArchivos(string factura, List<string> archivosAdjuntos)
        {
            try
            {
                EliminarArchivo(factura);
                foreach (string item in archivosAdjuntos)
                {
                    EliminarArchivo(item);
                }
            }
            catch (Exception)
            {
                throw;
            }
        }

        private void EliminarArchivo(string rutaArchivo)
        {
            try
            {
                if (File.Exists(rutaArchivo))
                {
                    File.Delete(rutaArchivo);
                }
            }
            catch (Exception)
            {
                throw;
            }
        }

        private string[] ExtraerMetadatos(string rutaFactura)
        {
            try
            {
                // Only the last metadata entry is used, split on "),(". An input such as
                // (EmpresaNit:1),(EmpresaTipo:A) gives "(EmpresaNit:1" and "EmpresaTipo:A)", and
                // the lookups below strip the leftover parentheses.
                return extraerMetadata.ExtraerMetadataEnLista(rutaFactura).Last().Split(new string[] { "),(" }, StringSplitOptions.None);
            }
            catch (Exception)
            {
                throw;
            }
        }

        private string[] ExtraerMetadatoEspecifico(string[] metadatos, string nombreMetadato)
        {
            // Takes the first item containing the key anywhere, removes the key, trims, strips
            // parentheses and splits on commas without trimming the pieces. For example,
            // "(DocumentoRemision:R1,R2,R1)" gives R1 and R2 after Distinct. A missing key throws
            // because Find returns null.
            return Array.Find(metadatos, dato => dato.Contains(nombreMetadato))
                            .Replace(nombreMetadato, "").Trim().Replace("(", "").Replace(")", "").Split(new char[] { ',' })
                            .Distinct().ToArray();
        }

        private string ExtraerMetadatoEspecificoSimple(string[] metadatos, string nombreMetadato)
        {
            // Same lookup for a single value, but a missing key yields null, which EsInvalido
            // treats as invalid.
            return Array.Find(metadatos, dato => dato.Contains(nombreMetadato))?.Replace(nombreMetadato, "")
                            ?.Trim().Replace("(", "").Replace(")", "");
        }

        /// <summary>
        /// For each name other than "-", adds the first listed path whose file name contains that
        /// name, then stops searching for it. Matching is by substring, so R1 also matches R10.pdf,
        /// and two names can pick the same file.
        /// </summary>
        private List<string> BuscarArchivosAdjuntos(string[] nombresDocumentos, string[] listaDocumentos)
        {
            List<string> listaRutasDocumentos = new List<string>();
            try
            {
                foreach (var documento in nombresDocumentos)
                {
                    if (documento != "-")
                    {
                        foreach (var rutaDocumento in listaDocumentos)
                        {
                            string nombreDocumentoAdjunto = Path.GetFileName(rutaDocumento);
                            if (nombreDocumentoAdjunto.Contains(documento))
                            {
                                listaRutasDocumentos.Add(rutaDocumento);
                                break;
                            }
                        }
                    }
                }
            }
            catch (Exception)
            {
                throw;
            }
            return listaRutasDocumentos;
        }

        /// <summary>
        /// Single-name version: it returns at most one path, and none for "-".
        /// </summary>
        private List<string> BuscarArchivosAdjuntos(string nombreDocumento, string[] listaDocumentos)
        {
            List<string> listaRutasDocumentos = new List<string>();
            try
            {
                if (nombreDocumento != "-")
                {
                    foreach (var rutaDocumento in listaDocumentos)
                    {
                        string nombreDocumentoAdjunto = Path.GetFileName(rutaDocumento);
                        if (nombreDocumentoAdjunto.Contains(nombreDocumento))
                        {
                            listaRutasDocumentos.Add(rutaDocumento);
                            break;
                        }
                    }
                }
            }
            catch (Exception)
            {
                throw;
            }
            return listaRutasDocumentos;
        }

        /// <summary>
        /// Null, blank and "-" all count as missing values.
        /// </summary>
        static bool EsInvalido(string valor) => string.IsNullOrWhiteSpace(valor) || valor.Equals("-");
    }
}
