using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Modelos.TablasBaseDatos;
using AlbeNia.LibreriaC.MSAWS.Modelos;
using AlbeNia.LibreriaC.Utilidades;
using System;
using System.IO;
using System.Linq;
using System.Text.Json;

namespace AlbeNia.LibreriaC.MSAWS
{
    /// <summary>
    /// Uploads every file found under the configured output folders of each process to the REST
    /// service and deletes a file only when the response reports success, so failed files stay and
    /// are retried on the next run.
    /// </summary>
    public class ProcesamientoParaAwsApiEnviarDatos
    {
        private readonly ConsultarProcesoNRA ConsultarProcesos;
        private readonly GuardarEventos EventosGuardar;
        private readonly ProcesarEventos Eventos;
        private readonly string claseActual = "ProcesamientoParaAWSAPIEnviarDatos";
        private readonly string tipoProcesamiento = "Subir API";

        /// <summary>
        /// Constructor de la clase ProcesamientoParaAwsApiEnviarDatos
        /// </summary>
        public ProcesamientoParaAwsApiEnviarDatos()
        {
            ConsultarProcesos = new ConsultarProcesoNRA();
            Eventos = new ProcesarEventos();
            EventosGuardar = new GuardarEventos();
        }

        /// <summary>
        /// Metodo que se encarga de iniciar el procesamiento de los archivos de los directorios procesados y vacios según la configuración
        /// </summary>
        public void IniciarProcesamiento()
        {
            string Directorio = Path.Combine(RutaPrincipal.RutaConfigOConfigMSAWS, "ProcesamientoParaAWSAPIEnviarDatos.ini");
            var archivosConfiguracion = LeerArchivos.LeerArchivoALista(Directorio, null);

            // Line 0 of the .ini enables the processed-folder pass and line 1 the empty-folder
            // pass; each must read "key=true" or "key=false", otherwise Convert.ToBoolean throws
            // and no pass runs.
            if (Convert.ToBoolean(archivosConfiguracion[0].Split('=')[1].Trim()))
            {
                ValidarArchivosDeDirectorioProcesados(true);
            }

            if (Convert.ToBoolean(archivosConfiguracion[1].Split('=')[1].Trim()))
            {
                ValidarArchivosDeDirectorioProcesados(false);
            }

            // Events collected by both passes are written once here, after all uploads.
            EventosGuardar.EscribirEventosV1();
        }

        /// <summary>
        /// Metodo que filtra la base de datos para todos los que tienen ruta_procesados, 
        /// o ruta_vacios según llegue por parametro cual de estos se debe iniciar el procesamiento
        /// </summary>
        /// <param name="salida">Si es true se buscara por ruta de salida de Procesados y si es false se buscara por ruta de salida vacios</param>
        private void ValidarArchivosDeDirectorioProcesados(bool salida)
        {
            var rutaEvento = LeerArchivos.LeerArchivoAString(RutaPrincipal.RutaConfigOConfigMSAWS + "RutaLog.ini", null);

            string pathtxtRevision = "";
            string nit = "";
            try
            {
                var parametrosEjecucion = ConsultarProcesos.CargarArchivoParametrosEjecucionProceso("");
                int i = 0;
                foreach (var parametros in parametrosEjecucion)
                {
                    // Each process gets its own revision file named after the class plus the
                    // parameter with spaces removed; it is deleted after the process finishes,
                    // even when it failed.
                    pathtxtRevision = Path.Combine(rutaEvento, claseActual + parametros.Replace(" ", "") + ".txt");

                    EscribirArchivosLogs.EscribirError("", (claseActual + parametros.Replace(" ", "")));
                    try
                    {
                        i++;
                        Console.WriteLine(i.ToString() + " de " + parametrosEjecucion.Count.ToString());
                        //Se consultan todos los proceso donde en parametros tenga el xml parametros, no se inserta en minuscula ya que los datos de parametros tiene que venir exactos
                        var ejecucion = ConsultarProcesos.ConsultarProcesoRetorno(parametros);
                        var ruta = string.Empty;

                        // Position 315 holds the processed-files output folder and 240 the
                        // empty-files folder; an empty value skips the process.
                        if (salida) { 
                            ruta = ejecucion[315]; 
                        } else{ 
                            ruta = ejecucion[240].ToString();
                        }

                        // Position 339 is the company identifier sent in the URL; "SinEmpresa" is
                        // used when it is empty.
                        var id = !string.IsNullOrEmpty(ejecucion[339]) ? ejecucion[339] : "SinEmpresa";
                        // A value such as "a&|b|123|c" yields "123": the text after the first
                        // "&|", then the second field split on '|'. Without "&|" the NIT comes
                        // from EmpresaNit.ini.
                        if (ejecucion[330].Contains("&|"))
                        {
                            nit = ejecucion[330].Split(new string[] { "&|" }, StringSplitOptions.None)[1].Split('|')[1].Trim();
                        }
                        else
                        {
                            nit = LeerArchivos.LeerArchivoAString(RutaPrincipal.RutaConfigOConfigMSAWS + "EmpresaNit.ini");
                        }
                        Console.WriteLine(parametros);
                        Console.WriteLine(ruta);

                        if (!string.IsNullOrEmpty(ruta))
                        {
                            var infoDir = new DirectoryInfo(ruta);
                            if (!infoDir.Exists)
                            {
                                // A missing folder skips this process but still reaches the
                                // revision-file deletion below.
                                continue;
                            }

                            // AllDirectories also uploads files in subfolders, under their bare
                            // file name.
                            var files = infoDir.GetFiles("*", SearchOption.AllDirectories).Where(fi => fi.Exists);
                            foreach (FileInfo fi in files)
                            {
                                try
                                {
                                    // Logged before the upload so a file that later throws still
                                    // leaves an event with its name.
                                    Eventos.ProcesarEventosV1(tipoProcesamiento, Path.GetFileNameWithoutExtension(fi.Name), fi.FullName, fi.Name, nit, parametros, Path.GetFileNameWithoutExtension(fi.Name), claseActual);

                                    byte[] archivo = null;
                                    // The file may be removed between listing and reading; missing
                                    // or empty files are neither uploaded nor deleted.
                                    if (fi.FullName.IsValidString() && File.Exists(fi.FullName))
                                    {
                                        archivo = File.ReadAllBytes(fi.FullName);
                                    }

                                    Console.WriteLine(fi.FullName);
                                    if (archivo != null && archivo.Any())
                                    {
                                        string respuesta = ConsumirApiByte(archivo, Path.GetFileNameWithoutExtension(fi.Name), id, fi.Extension);
                                        Console.WriteLine(respuesta);
                                        Eventos.ProcesarEventosV1(tipoProcesamiento, Path.GetFileNameWithoutExtension(fi.Name), fi.FullName, fi.Name, nit, parametros, respuesta, claseActual);
                                        // Deletion depends on this exact text appearing in the
                                        // serialized response; any other answer keeps the file for
                                        // retry.
                                        if (respuesta.Contains("Procesado Correctamente"))
                                        {
                                            File.Delete(fi.FullName);
                                        }
                                    }
                                }
                                catch (Exception ex)
                                {
                                    // One failing file is logged and the loop continues with the
                                    // rest of the folder.
                                    Eventos.ProcesarEventosV1(tipoProcesamiento, Path.GetFileNameWithoutExtension(fi.Name), fi.FullName, fi.Name, nit, parametros, ex.Message + ex.StackTrace, claseActual);
                                }
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        Eventos.ProcesarEventosV1(tipoProcesamiento, "", "", "", nit, parametros, ex.Message + ex.StackTrace, claseActual);
                    }
                    //Se elimina el archivo de revisión del proceso
                    MoverYEliminarArchivos.EliminarArchivo(pathtxtRevision);
                }
            }
            catch (Exception ex)
            {
                // Reached only when loading the process list fails; the parameters are in a
                // different order from the per-file calls.
                Eventos.ProcesarEventosV1(tipoProcesamiento, "", "", "", ex.Message + ex.StackTrace, "", "", claseActual);
            }
        }

        /// <summary>
        /// Metodo que se encarga de consumir el API con los datos que llegan por parametros
        /// </summary>
        /// <param name="archivo">variable tipo byte con el archivo a procesar</param>
        /// <param name="nombreArchivo">variable con en el nombre del archivo a procesar</param>
        /// <param name="empresa">variable con el identificador de la empresa del archivo a procesar</param>
        /// <param name="extension">variable con la extensión del archivo a procesar</param>
        /// <returns>Retorna un msg con el resultado del proceso realizado por el API</returns>
        private string ConsumirApiByte(byte[] archivo, string nombreArchivo, string empresa, string extension)
        {
            // FileInfo.Extension includes the leading dot, which is stripped so the last URL
            // segment is "xml" and not ".xml".
            if (!string.IsNullOrEmpty(extension))
            {
                if (extension.StartsWith("."))
                {
                    extension = extension.Substring(1); // Eliminar el primer carácter
                }                
            }

            var cliente = new ConsumirRESTApi(GuardarEventosProcesamiento.nraApiClientTokenClient);
            // The route is SendENR/{empresa}/{nombreArchivo}/{extension}; the response is
            // serialized back to JSON so the caller can search it for text.
            var consumir = cliente.PostByteArray<SendENRResponse>("SendENR/" + empresa + "/" + nombreArchivo + "/" + extension, archivo);
            return JsonSerializer.Serialize(consumir);
        }
    }
}
