/*
 * Scans the folders listed in a route config file, uploads grouped same-name files (such as a PDF
 * and its XML) to S3, then posts each uploaded PDF to an indexing REST API with metadata taken
 * from the PDF. The constructor loads the route lines and a per-run file limit, and builds an S3
 * client from keys read from a configuration database and decrypted. For each route line,
 * IniciarProcesamientoHilo loads the active NRA configuration and calls SubirArchivo. It then
 * passes each returned PDF through ValidarSiExisteAnexos, OrdenarRutasArchivosAIndexar,
 * ConvertirMetadataADiccionario and ArmarPeticionAPI, posts the request, deletes the local files
 * and records events. A failure in one file or one route line is logged and the loop goes on.
 */
using System;
using System.IO;
using System.Linq;
using Amazon;
using System.Collections;
using System.Net.Http;
using System.Collections.Generic;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.AWS;
using AlbeNia.BaseDatos;
using AlbeNia.LibreriaC.Modelos;
using AlbeNia.LibreriaC.Modelos.Indexador;
using AlbeNia.LibreriaC.Utilidades;
using AlbeNia.LibreriaC.Modelos.TablasBaseDatos;

namespace AlbeNia.LibreriaC.MSAWS
{
    public class ProcesamientoParaAwsApi
    {
        /// <summary>
        /// Built in the constructor from the decrypted keys; SubirArchivo is the only method here
        /// that uses it.
        /// </summary>
        private readonly S3 OperacionesS3;
        /// <summary>
        /// Log folder read from RutaLog.ini; at the end of each upload run, SubirArchivo deletes
        /// the "ProcesoActivo-Subir_" marker file from this folder.
        /// </summary>
        private readonly string DatosLeidosRutaLog;
        /// <summary>
        /// Upper bound on files taken per run; SubirArchivo halves it because it takes whole
        /// groups, so 1000 allows 500 pairs.
        /// </summary>
        private readonly int numeroArchivosATomar;
        private readonly CrearDirectorios CrearDirectorio;
        private readonly ExtraerMetaData ExtraerMetaData;
        private readonly ProcesarEventos Eventos = new ProcesarEventos();
        private readonly GuardarEventos EventosGuardar;
        /// <summary>
        /// Each usable line is one route entry of '|'-separated Name=Value fields; ExtraerRutas
        /// reads them by position: 0 goes first to SubirObjetoABalde and prefixes returned keys, 1
        /// is the S3 destination prefix, 2 the local source folder, 4 the NRA configuration key, 9
        /// an optional forced-unique-name flag.
        /// </summary>
        private readonly List<string> RutasConfig;
        private readonly BuscarParametrosIndexacion BuscarParametrosIndexacion;

        /// <summary>
        /// Throws FileNotFoundException when the config file is missing; any later failure is
        /// printed and rethrown, so no partly built instance is returned.
        /// </summary>
        public ProcesamientoParaAwsApi(string hRutasConfig)
        {
            this.ExtraerMetaData = new ExtraerMetaData();
            this.CrearDirectorio = new CrearDirectorios();
            this.BuscarParametrosIndexacion = new BuscarParametrosIndexacion();

            if (!File.Exists(hRutasConfig))
            {
                throw new FileNotFoundException($"No se econtro archivo: {nameof(hRutasConfig)} /En Ruta {hRutasConfig}");
            }

            try
            {

                this.RutasConfig = Utilidades.LeerArchivos.LeerArchivoALista(hRutasConfig);

                // The limit file sits next to the route file, e.g. C:\cfg\rutas.ini gives
                // C:\cfg\ArchivosTomarIndexacion.ini; text that is not an integer leaves the
                // default of 1000.
                var numeroArchivosATomarString = Utilidades.LeerArchivos.LeerArchivoAString(Path.Combine(Path.GetDirectoryName(hRutasConfig), "ArchivosTomarIndexacion.ini"));
                if (!int.TryParse(numeroArchivosATomarString.Trim(), out this.numeroArchivosATomar))
                {
                    this.numeroArchivosATomar = 1000;
                }


                var obase = new OperacionesBaseDatos("Server=config-db.example;Database=AlbeNia_Configuracion;Uid=<usuario>;Pwd=<contrasena>;");
                // Loads the single row holding the encrypted S3 access key and secret key for the
                // "S3" service type.
                var secureData = obase.SelectUnico<Procesos_MSAWS_Seguridad>(
                                "SELECT configuracionIdProceso, configuracionAccesKey, configuracionSecretKey FROM AlbeNia_Configuracion.Procesos_MSAWS_Seguridad WHERE configuracionTipoServicio =@parametro1",
                                "S3", null, null);
                // With no row, construction stops, because no S3 client can be built.
                if (secureData == null)
                    throw new ArgumentNullException("Variable _accesKey y _secretKey No se pudieron recuperar de la BD");

                string _accesKey = EncriptarSHA256.Decrypt(secureData.configuracionAccesKey, "<clave-desencriptado>");
                string _secretKey = EncriptarSHA256.Decrypt(secureData.configuracionSecretKey, "<clave-desencriptado>");

                // The client is fixed to the US East 1 region.
                this.OperacionesS3 = new S3(_accesKey, _secretKey, RegionEndpoint.USEast1);

                this.Eventos = new ProcesarEventos();
                this.EventosGuardar = new GuardarEventos();

                Libreria.LeerArchivos LeerArchivo = new Libreria.LeerArchivos();
                DatosLeidosRutaLog = LeerArchivo.LeerArchivoString(RutaPrincipal.RutaConfigOConfigMSAWS + "RutaLog.ini");
            }
            catch (Exception ex)
            {

                Console.WriteLine(ex.Message);
                // Rethrown after printing so the caller still sees the failure.
                throw;
            }

        }

        public void IniciarProcesamientoAPI()
        {
            try
            {
                IniciarProcesamientoHilo();
            }
            catch (Exception ex)
            {

                Console.WriteLine(ex.Message);
                throw;
            }


        }

        /// <summary>
        /// Processes the route lines in file order, and returns at once when none were loaded.
        /// </summary>
        public void IniciarProcesamientoHilo()
        {
            // One list is reused across lines and cleared before each line, so ExtraerRutas only
            // sees the current line's fields; the catch blocks read whatever it last held.
            List<string> Rutas = new List<string>();

            if (this.RutasConfig == null || !this.RutasConfig.Any())
                return;

            try
            {
                foreach (var config in this.RutasConfig)
                {
                    try
                    {
                        // Blank lines and the APIUrl= line are not route entries.
                        if (!config.IsValidString() || config.StartsWith("APIUrl="))
                        {
                            continue;
                        }

                        var Config = config.Split('|');
                        Rutas.Clear();
                        Rutas.AddRange(Config);

                        string rutaClienteActual = this.ExtraerRutas(4, Rutas);

                        // Runs against a SQLite database chosen by SeleccionarCadenaConexion and
                        // returns the configuration as a list of strings.
                        var configuracionNRA = SeleccionarCadenaConexion(rutaClienteActual);

                        #region Validaciones Previas

                        // Indexing goes ahead only when the first loaded value equals this line's
                        // key; an empty list makes [0] throw, and the per-line catch records that
                        // error.
                        if (configuracionNRA[0].Trim() == rutaClienteActual)
                        {
                            // This is the same field 2 folder that SubirArchivo reads, taken
                            // without the 200-character limit of ExtraerRutas, and it must exist
                            // before SubirArchivo lists it.
                            var rutaDestino = Rutas[2].ToString().Replace("RutaDestino=", "").Trim();
                            this.CrearDirectorio.CrearDirectorio(rutaDestino);

                            // false keeps the original file names; keys are "field0/S3 key" of
                            // each uploaded PDF and values are its metadata text.
                            var archivosProcesados = this.SubirArchivo(false, Rutas, this.DatosLeidosRutaLog);

                            foreach (var archivo in archivosProcesados)
                            {
                                try
                                {
                                    // A pair is skipped only when both key and value are invalid.
                                    if (!archivo.Key.IsValidString() && !archivo.Value.IsValidString())
                                    {
                                        continue;
                                    }

                                    // Only the text before "|_" holds the "(Campo:valor),(...)"
                                    // list where attachment names are looked up.
                                    var rutaArchivoAnexo = this.ValidarSiExisteAnexos(archivo.Value.Split(new[] { "|_" }, StringSplitOptions.None)[0].Trim(), archivo.Key, this.ExtraerRutas(2, Rutas));

                                    var urlRutasArchivosAIndexar = this.OrdenarRutasArchivosAIndexar(archivo.Key, rutaArchivoAnexo);

                                    var metadato = this.ConvertirMetadataADiccionario(archivo.Value);

                                    var peticion = this.ArmarPeticionAPI(urlRutasArchivosAIndexar, archivo.Value, metadato, configuracionNRA);

                                    var respuestaIndexador = this.ConsumeIndexadorApi(peticion);

                                    // Local files are deleted once the post returns, whatever the
                                    // response says; an exception before this point leaves them in
                                    // the source folder.
                                    this.ArchivosDespuesDeProcesar(Rutas, archivo.Key, rutaArchivoAnexo, urlRutasArchivosAIndexar);

                                    Console.WriteLine(respuestaIndexador.ToString());
                                    Console.WriteLine("******************************************************");

                                    // Underscores in the file name become "&&" and "____" is
                                    // appended, the same format SubirArchivo uses for its upload
                                    // events.
                                    this.Eventos.ProcesarEventos("Indexacion", archivo.Key, Path.GetFileName(archivo.Key).Replace("_", "&&") + "____", archivo.Key, respuestaIndexador, "", "", "", "", "", "", "");
                                }
                                catch (Exception ex)
                                {
                                    // A failed file is printed and the loop moves on to the next
                                    // one.
                                    Console.Write(ex.Message);
                                }
                            }

                        }
                        else
                        {
                            // Records that the line's key has no matching NRA configuration;
                            // nothing is uploaded for that line.
                            this.Eventos.ProcesarEventos("Indexacion", rutaClienteActual, (rutaClienteActual + "____"), rutaClienteActual, "Error: Configuracion No Encontrada en NRA.", "Error: Configuracion No Encontrada en NRA.", "", "", "", "", "", "");
                        }

                        #endregion

                        // Called with the same argument after every line, whether it succeeded or
                        // failed.
                        this.EventosGuardar.EscribirEventos("True|True|True|True");
                    }
                    catch (Exception ex)
                    {
                        // The message carries the field 4 key so the failing route line can be
                        // identified.
                        string errorMessage = "ConfiguracionS3:" + this.ExtraerRutas(4, Rutas) + "/" + ex.Message + "/" + ex.StackTrace;
                        this.Eventos.ProcesarEventos("ProcesamientoParaAWS", "", "", "", errorMessage, "", "", "", "", "", "", "");
                        this.EventosGuardar.EscribirEventos("True|True|True|True");
                    }
                }

            }
            catch (Exception ex)
            {
                string errorMessage = "ConfiguracionS3:" + this.ExtraerRutas(4, Rutas) + "/" + ex.Message + "/" + ex.StackTrace;
                this.Eventos.ProcesarEventos("ProcesamientoParaAWS", "", "", "", errorMessage, "", "", "", "", "", "", "");
                this.EventosGuardar.EscribirEventos("True|True|True|True");
            }
        }

        /// <summary>
        /// Removes from the local source folder the PDF, its same-name .xml and, if present, the
        /// attachment; errors are printed and not rethrown.
        /// </summary>
        private void ArchivosDespuesDeProcesar(List<string> Rutas, string archivoActual, string rutaArchivoAnexo, string rutasArchivosAIndexar)
        {
            try
            {
                var rutaArchivoPDF = Path.Combine(this.ExtraerRutas(2, Rutas), Path.GetFileName(archivoActual));
                var rutaArchivoAnexoRuta = "";

                if (!string.IsNullOrEmpty(rutaArchivoAnexo))
                {
                    var rutaOrigen = rutasArchivosAIndexar.Split('/');
                    rutaArchivoAnexoRuta = Path.Combine(this.ExtraerRutas(2, Rutas), Path.GetFileName(rutaOrigen[rutaOrigen.Length - 1].Replace(")", "")));
                }

                // File.Delete raises no error for a file that is already gone, so a missing XML
                // does not stop the attachment cleanup.
                File.Delete(rutaArchivoPDF);
                File.Delete(Path.ChangeExtension(rutaArchivoPDF, "xml"));

                // With no attachment the path is "", which File.Exists reports as false.
                if (File.Exists(rutaArchivoAnexoRuta))
                {
                    File.Delete(rutaArchivoAnexoRuta);
                }
            }
            catch (Exception ex)
            {

                Console.WriteLine(ex.Message);
            }
        }

        /// <summary>
        /// Uses the SQLite path from RutaSQLiteProcesos.ini when it names an existing file,
        /// formatted into RutaPrincipal.CadenaConexionSQlite; otherwise it uses
        /// RutaPrincipal.ConexionProcesosSQlite.
        /// </summary>
        private List<string> SeleccionarCadenaConexion(string configuracionActiva)
        {
            var rutaArchivoProcesosNRA = RutaPrincipal.RutaConfigOConfigMSAWS + "RutaSQLiteProcesos.ini";
            var rutaSQLite = Utilidades.LeerArchivos.LeerArchivoAString(rutaArchivoProcesosNRA).Trim();
            var ConexionNRA = rutaSQLite.IsValidString() && File.Exists(rutaSQLite) ? string.Format(RutaPrincipal.CadenaConexionSQlite, rutaSQLite) : RutaPrincipal.ConexionProcesosSQlite;

            return CargarConfiguracionActiva(configuracionActiva, ConexionNRA);
        }

        /// <summary>
        /// ConsultarProceso fills the shared static RutaPrincipal.DatosConfiguracion, and this
        /// method copies that list right after the call; a null or empty result gives an empty
        /// list.
        /// </summary>
        private List<string> CargarConfiguracionActiva(string configuracionActiva, string cadenaConexion)
        {
            var EjecutarConsultaSqlP = new ConsultarProcesoNRA();
            EjecutarConsultaSqlP.ConsultarProceso(configuracionActiva, cadenaConexion);

            if (RutaPrincipal.DatosConfiguracion == null || RutaPrincipal.DatosConfiguracion.Count == 0)
            {
                return new List<string>();
            }

            var configuracion = new List<string>(RutaPrincipal.DatosConfiguracion.Count);
            foreach (var item in RutaPrincipal.DatosConfiguracion)
            {
                configuracion.Add(item.ToString());
            }

            return configuracion;
        }

        /// <summary>
        /// Returns the trimmed text after the first '=' of the field, passing start and 200 to
        /// SafeSubstring; a missing position gives "". With no '=', IndexOf gives -1, so the start
        /// is 0 and the whole field is used.
        /// </summary>
        private string ExtraerRutas(int posicion, IList<string> rutas)
        {
            if (rutas.ElementAtOrDefault(posicion) == null)
            {
                return string.Empty;
            }

            int indexOfEqual = rutas[posicion].ToString().IndexOf("=") + 1;
            var ruta = rutas[posicion].ToString().SafeSubstring(indexOfEqual, 200).Trim();
            return ruta;
        }

        private string ConsumeIndexadorApi(Indexador objIndexador)
        {
            ConsumirRESTApi indexadorRest = new ConsumirRESTApi(Libreria.GuardarEventosProcesamiento.indexadorClient);

            // Posts to the "Indexador" resource through the shared indexer client, and serializes
            // the typed response back to JSON for the console and the event record.
            var responseRest = indexadorRest.PostContent<Indexador, MSAWS.Modelos.IndexadorResponse>("Indexador", objIndexador);

            return System.Text.Json.JsonSerializer.Serialize(responseRest);
        }

        /// <summary>
        /// For each metadata item naming NombreArchivoAdjunto, builds an S3 URL from the PDF key's
        /// folder and the attachment name. The URL is reset to "" when that file is not in the
        /// local folder; with several attachments the last one decides.
        /// </summary>
        private string ValidarSiExisteAnexos(string archivoSubido, string rutaArchivoPDF, string rutaOrigenAnexo)
        {
            string consultaAnexo = "";
            string codigoEncabezadoEnS3 = "https://s3.amazonaws.com/";
            var metadatos = archivoSubido.Split(new[] { "),(" }, StringSplitOptions.None);
            foreach (var metadato in metadatos.Where(metadato => metadato.Contains("NombreArchivoAdjunto")))
            {
                consultaAnexo = codigoEncabezadoEnS3 + Path.GetDirectoryName(rutaArchivoPDF).Replace("\\", "/") + "/" +
                                metadato.Split(':')[1].Trim();

                var rutaOrigen = consultaAnexo.Split('/');
                var rutaArchivoAnexo = Path.Combine(rutaOrigenAnexo,
                    Path.GetFileName(rutaOrigen[rutaOrigen.Length - 1].Replace(")", "")));

                if (!File.Exists(rutaArchivoAnexo))
                    consultaAnexo = "";
            }

            return consultaAnexo;
        }

        /// <summary>
        /// Parses "(Campo:valor),(Campo2:valor2)|_cuotas" into a dictionary, e.g.
        /// "(DocumentoNumero:F1),(ClienteCorreo:x)|_" gives DocumentoNumero→F1 and ClienteCorreo→x.
        /// Text without "|_" throws at the second split and comes back as an empty dictionary.
        /// </summary>
        private Dictionary<string, string> ConvertirMetadataADiccionario(string metadatos)
        {
            var diccionarioRetornado = new Dictionary<string, string>();

            try
            {
                //Proceso para realizar el armado del diccionario que va a ser retornado 
                string[] listaMetadato = metadatos.Split(new[] { "|_" }, StringSplitOptions.None)[0].Trim().Split(new[] { "),(" }, StringSplitOptions.None);
                string listaMetadatoCuotas = metadatos.Split(new[] { "|_" }, StringSplitOptions.None)[1].Trim();

                foreach (var metadato in listaMetadato)
                {
                    // On a repeated field name the first value is kept.
                    if (!diccionarioRetornado.ContainsKey(metadato.Split(':')[0].Replace("(", "").Trim()))
                    {
                        var campo = metadato.Split(':')[0].Replace("(", "").Trim();
                        diccionarioRetornado.Add(campo,
                            metadato.Replace(campo + ":", "").Replace("(", "").Trim().Replace(")", "").Trim());
                    }
                }

                // The part after "|_" is added whole, under a key that keeps its colon, only when
                // it contains "Cuota:".
                if (listaMetadatoCuotas.Contains("Cuota:")) diccionarioRetornado.Add("MetadatoCuotas:", listaMetadatoCuotas);
            }
            catch (Exception ex)
            {
                string mensajeError = ex.Message + " / " + ex.StackTrace;
                Console.WriteLine(mensajeError);
            }

            return diccionarioRetornado;
        }

        private string OrdenarRutasArchivosAIndexar(string rutaArchivoPDF, string rutaArchivoAnexo)
        {
            string codigoEncabezadoEnS3 = "https://s3.amazonaws.com/";

            string rutaArchivosAIndexar = codigoEncabezadoEnS3 + rutaArchivoPDF + "|";
            rutaArchivosAIndexar = rutaArchivosAIndexar + codigoEncabezadoEnS3 + Path.ChangeExtension(rutaArchivoPDF, ".xml") + "|";
            rutaArchivosAIndexar += rutaArchivoAnexo;
            return rutaArchivosAIndexar;
        }

        /// <summary>
        /// Builds a request with one document row. DocumentoTipoEstandar, and DocumentoNumero when
        /// DocumentoNumeroCompleto is absent, must be present, or a KeyNotFoundException reaches
        /// the per-file catch.
        /// </summary>
        private Indexador ArmarPeticionAPI(string rutaArchivos, string metadata, Dictionary<string, string> camposPeticion, List<string> datosConfiguracionNRA)
        {
            Indexador objIndexador = new Indexador();

            //Se envia camposPeticion, y datosConfiguracionNRA, para en dado caso que se haya configurado un parametro remloto en la maquina se retorne ese parametro, si no se envia normal.
            var companyIdentifier = this.BuscarParametrosIndexacion.SelectParametersCompanyIdentifier(datosConfiguracionNRA, camposPeticion);
            companyIdentifier = this.BuscarParametrosIndexacion.ValidarArchivoConfiguracionIndexador(companyIdentifier);

            objIndexador.ApplicationIdentifier = "nra";
            objIndexador.CompanyIdentifier = companyIdentifier;
            // The first value of the NRA configuration, the same one matched against the line key,
            // is sent as the setting.
            objIndexador.SettingNRA = datosConfiguracionNRA[0];

            Documentourl[] listaUrlDocumentoVacia = new Documentourl[1];
            listaUrlDocumentoVacia[0] = new Documentourl()
            {
                PDF = rutaArchivos.Split('|')[0],
                XML = rutaArchivos.Split('|')[1],
                Anexo = rutaArchivos.Split('|')[2],
            };

            Electronicdocumentrow[] filaDocumentoVacia = new Electronicdocumentrow[1];
            filaDocumentoVacia[0] = new Electronicdocumentrow()
            {
                RowIdentifier = "",
                DocumentType = camposPeticion["DocumentoTipoEstandar"],
                DocumentNumber = camposPeticion.ContainsKey("DocumentoNumeroCompleto") ? camposPeticion["DocumentoNumeroCompleto"] : camposPeticion["DocumentoNumero"],
                DocumentDate = camposPeticion.ContainsKey("DocumentoFechaElaboracionEstandar") ? camposPeticion["DocumentoFechaElaboracionEstandar"] : "",
                CustomerName = SeleccionarCampoNombreCliente(camposPeticion),
                CustomerMail = camposPeticion.ContainsKey("ClienteCorreo") ? camposPeticion["ClienteCorreo"] : "",
                DocumentTacitApprovalDate = camposPeticion.ContainsKey("FechaAprobacionTacita") ? camposPeticion["FechaAprobacionTacita"] : "",
                DocumentMetadata = metadata,
                DocumentoURLS = listaUrlDocumentoVacia
            };

            // A tacit approval date of "-" or empty is replaced with the current local time as
            // "yyyy-MM-dd HH:mm:ss".
            if (filaDocumentoVacia[0].DocumentTacitApprovalDate == "-" || string.IsNullOrEmpty(filaDocumentoVacia[0].DocumentTacitApprovalDate))
            {
                filaDocumentoVacia[0].DocumentTacitApprovalDate = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss");
            }

            objIndexador.ElectronicDocumentRows = filaDocumentoVacia;
            return objIndexador;
        }

        /// <summary>
        /// Takes the first key present in the order ClienteNombre, CompradorNombre, NombreCliente,
        /// or "" when none is present.
        /// </summary>
        private string SeleccionarCampoNombreCliente(Dictionary<string, string> camposPeticion)
        {
            string nombreCliente = "";

            if (camposPeticion.ContainsKey("ClienteNombre"))
            {
                nombreCliente = camposPeticion["ClienteNombre"];
            }
            else if (camposPeticion.ContainsKey("CompradorNombre"))
            {
                nombreCliente = camposPeticion["CompradorNombre"];
            }
            else if (camposPeticion.ContainsKey("NombreCliente"))
            {
                nombreCliente = camposPeticion["NombreCliente"];
            }

            return nombreCliente;
        }

        /// <summary>
        /// Uploads the same-name groups found in the field 2 folder to S3, under the field 1 prefix
        /// plus a dated folder. Returns an entry for each PDF that uploaded with "OK", holding the
        /// metadata extracted from it. An empty or missing folder returns an empty dictionary.
        /// </summary>
        public Dictionary<string, string> SubirArchivo(Boolean NombreUnico, List<string> Rutas, string DatosLeidosRutaLog)
        {
            Dictionary<string, string> objreturn = new Dictionary<string, string>();
            var ruta = ExtraerRutas(2, Rutas);

            if (ruta == null || !Directory.Exists(ruta))
            {
                return objreturn;
            }

            var archivos = Directory.GetFiles(ruta);
            if (!archivos.Any())
            {
                return objreturn;
            }

            // Solo tomar archivos que existen en dupla (PDF y XML) en memoria
            // Pueden subir o facturas, o notas, documentoSoporte
            var archivosPorCarpeta = new Dictionary<string, List<string>>(archivos.Length / 2);
            // Grouping is by name without extension, so a.pdf, a.xml and a.txt make one group of
            // three and all three are uploaded.
            foreach (var archivo in archivos)
            {
                var keySO = Path.GetFileNameWithoutExtension(archivo);
                if (!archivosPorCarpeta.ContainsKey(keySO))
                {
                    archivosPorCarpeta.Add(keySO, new List<string>(2)); // PDF y XML
                }
                archivosPorCarpeta[keySO].Add(archivo);
            }

            // Take counts groups, not files: a limit of 999 allows 499 groups.
            var archivosAAnalizar = archivosPorCarpeta.Values
                                        .Where(x => x.Count >= 2) // dupla de PDF y XML
                                        .Take((this.numeroArchivosATomar/2))
                                        .SelectMany(x => x);


            string ruta3 = ExtraerRutas(0, Rutas);
            string rutaDestino = ExtraerRutas(1, Rutas);
            string rutaSQLite = ExtraerRutas(4, Rutas);

            // Gives "Procesados/" + year + "/" + the month text from ConvertirFechaALetras + "/" +
            // day + "/", with the day not zero-padded.
            string carpetaAuxiliar = "Procesados/" + DateTime.Now.Year.ToString() + "/" + ConvertirFechas.ConvertirFechaALetras(DateTime.Now.Month.ToString())?.ToString() + "/" +
                         DateTime.Now.Day.ToString() + "/";
            // Drops the last character of the field 1 value before appending, e.g. "out/" becomes
            // "outProcesados/Y/M/D/".
            rutaDestino = rutaDestino.SafeSubstring(0, rutaDestino.Length - 1) + carpetaAuxiliar;

            AlbeNia.Libreria.EscribirArchivosLogs logs = new AlbeNia.Libreria.EscribirArchivosLogs();
            // Writes a marker named after the destination with '/' turned into '-', e.g.
            // "ProcesoActivo-Subir_outProcesados-Y-M-D-"; the code after the loop deletes the file
            // under that name.
            logs.EscribirError(rutaDestino, "ProcesoActivo-Subir_" + rutaDestino.Replace("/", "-"));

            int incremental = 0;
            foreach (var archivo in archivosAAnalizar)
            {
                string incremental2 = Convert.ToString(incremental);
                // The date and time digits plus milliseconds, with the loop counter appended so
                // names made in the same millisecond differ; used only when NombreUnico is true.
                string archivoNomUnico = (DateTime.Now.ToString("yyyy-MM-dd") + DateTime.Now.ToString("HH:mm:ss") + DateTime.Now.Millisecond.ToString()).Replace(" ", "").Replace("-", "").Replace(":", "") + incremental2;

                var rutaDestinoCompleta = rutaDestino + Path.GetFileName(archivo);
                if (NombreUnico)
                {
                    rutaDestinoCompleta = rutaDestino + Path.GetFileNameWithoutExtension(archivo) + archivoNomUnico + Path.GetExtension(archivo);
                }

                var fInfo = new FileInfo(archivo);
                var size = Convert.ToString(fInfo.Length / 1024); // in KB
                Console.WriteLine(archivo);
                Console.WriteLine(size);

                string respuestaS3;
                try
                {
                    bool forzarNombreUnico = false;
                    // Field 9 must parse as a bool, or forzarNombreUnico stays false.
                    if (bool.TryParse(ExtraerRutas(9, Rutas), out bool valorForzarNombreUnico))
                    {
                        forzarNombreUnico = valorForzarNombreUnico;
                    }
                    respuestaS3 = this.OperacionesS3.SubirObjetoABalde(ruta3, archivo, rutaDestinoCompleta, true, forzarNombreUnico);

                    string strDateLine = String.Format("{0} {1}", DateTime.Now, DateTime.Now);
                    Console.WriteLine(strDateLine);
                    // XML and other files are uploaded but not returned, since indexing starts
                    // from the PDF; metadata elements 3 and 2 are joined with "|_" so the parsers
                    // above can split them back.
                    if (respuestaS3 == "OK" && Path.GetExtension(archivo).Equals(".pdf", StringComparison.OrdinalIgnoreCase))
                    {
                        ArrayList datosMetaDatos = ExtraerMetaData.ExtraerMetadata(archivo);
                        objreturn.Add(ruta3 + "/" + rutaDestinoCompleta, datosMetaDatos[3].ToString() + "|_" + datosMetaDatos[2].ToString());
                    }
                    Eventos.ProcesarEventos("S3 Subida", archivo, Path.GetFileName(archivo).Replace("_", "&&") + "____", ruta3 + "/" + rutaDestinoCompleta, respuestaS3, rutaSQLite, "", "", "", "", "", "");
                    respuestaS3 = "";
                }
                catch (Exception ex)
                {
                    // The failure is recorded as an upload event and the loop continues with the
                    // next file.
                    respuestaS3 = ex.Message + " / " + ex.StackTrace;
                    Eventos.ProcesarEventos("S3 Subida", archivo, Path.GetFileName(archivo).Replace("_", "&&") + "____", ruta3 + "/" + rutaDestinoCompleta, respuestaS3, rutaSQLite, "", "", "", "", "", "");
                    Console.WriteLine(respuestaS3);
                }

                Console.WriteLine("*******************************************************************************");

                incremental++;
            }

            string nombreRutaArchivoLog = ExtraerRutas(1, Rutas).ToString().Replace("/", "-") + carpetaAuxiliar.Replace("/", "-");
            // Turns "out-Procesados-Y-M-D-" into "outProcesados-Y-M-D-", so the name matches the
            // marker written before the uploads.
            nombreRutaArchivoLog = nombreRutaArchivoLog.Replace("-Procesados", "Procesados");
            var eliminarArchivo = MoverYEliminarArchivos.EliminarArchivo(Path.Combine(DatosLeidosRutaLog, "ProcesoActivo-Subir_" + nombreRutaArchivoLog + ".txt"));

            Console.WriteLine(eliminarArchivo);


            return objreturn;
        }
    }
}
