/*
 * Publishes an S3 object event to an SQS queue for each stored document whose path falls under a
 * configured route, then marks that document's rutaLog as SQS. The constructor does its setup in a
 * fixed order. It reads the S3 credentials from the configuration database, decrypts them,
 * switches the shared OperacionesBaseDatos to the processing database, builds the queue client,
 * and finally reads the routes file, which also sets the document query. IniciarProcesamiento
 * relies on that query and on the processing connection, both set by the constructor.
 */
using AlbeNia.LibreriaC.AWS;
using AlbeNia.LibreriaC.AWS.Modelos;
using AlbeNia.LibreriaC.Modelos.TablasBaseDatos;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using AlbeNia.LibreriaC.Utilidades;
using AlbeNia.LibreriaC.MSAWS.Modelos;
using AlbeNia.BaseDatos;
using AlbeNia.Libreria;
using static AlbeNia.Libreria.GuardarEventosProcesamiento;


namespace AlbeNia.LibreriaC.MSAWS
{
    public class AutomatizacionMensajeSQSAlSubirS3Cliente
    {
        private Sqs procesarMensajesSQS;
        private OperacionesBaseDatos operacionBD;
        private readonly List<ObjetoConfiguracion> configuraciones;
        private string queryDocumentos;
        public AutomatizacionMensajeSQSAlSubirS3Cliente(string hRutasConfig)
        {
            string CadenaConexionConfigPrd = AlbeNia.Libreria.GuardarEventosProcesamiento.CadenaConexionConfigPrd;
            string CadenaConexionProcesamientoPrd = AlbeNia.Libreria.GuardarEventosProcesamiento.CadenaConexionProcesamientoPrd;

            string sentenciaSQL = "SELECT configuracionIdProceso, configuracionAccesKey, configuracionSecretKey FROM AlbeNia_Configuracion.Procesos_MSAWS_Seguridad WHERE configuracionTipoServicio =@parametro1";
            // Each connection constant holds '|'-separated parts, and the second part is used as
            // the connection string. This first connection serves only the credential lookup and
            // is replaced a few lines later.
            operacionBD = new OperacionesBaseDatos(CadenaConexionConfigPrd.Split('|')?.ElementAtOrDefault(1));
            // Reads the row whose configuracionTipoServicio is S3. Without such a row the
            // constructor throws and no object is created.
            Procesos_MSAWS_Seguridad credenciales = operacionBD.SelectUnico<Procesos_MSAWS_Seguridad>(sentenciaSQL, "S3", default, default);
            if (credenciales == null)
            {
                throw new ArgumentNullException("Variable _accesKey y _secretKey No se pudieron recuperar de la BD");
            }
            string _accesKey = EncriptarSHA256.Decrypt(credenciales.configuracionAccesKey, "CLAVE_DESCIFRADO_PLACEHOLDER");
            string _secretKey = EncriptarSHA256.Decrypt(credenciales.configuracionSecretKey, "CLAVE_DESCIFRADO_PLACEHOLDER");
            operacionBD = new OperacionesBaseDatos(CadenaConexionProcesamientoPrd.Split('|')?.ElementAtOrDefault(1));
            procesarMensajesSQS = new Sqs(_accesKey, _secretKey, "https://sqs.us-east-1.amazonaws.com/123456789012/SQS_indexnri_produccion");

            configuraciones = ExtraerConfiguracionesDesdeRuta(hRutasConfig);
        }
        public void IniciarProcesamiento()
        {
            if (configuraciones == null || configuraciones.Count == 0)
            {
                return;
            }

            foreach (var itemConfiguracion in configuraciones)
            {
                // The trailing % is the SQL wildcard, so if queryDocumentos compares the path with
                // LIKE, it matches every path that starts with this route.
                var listaArchivos = operacionBD.SelectPorID<DetalleDocumentosDTO>($"{itemConfiguracion.RutaOrigenCompelta}%", queryDocumentos);
                foreach (var itemDocumento in listaArchivos)
                {
                    // Documents without an S3 path are skipped and left unmarked.
                    if (!string.IsNullOrWhiteSpace(itemDocumento.rutaS3))
                    {
                        // The object key is rutaS3 with the "bucket/" text removed. For example,
                        // bucket b1 and path b1/in/f.pdf give in/f.pdf.
                        ModeloEventoS3 modeloEventoS3 = new()
                        {
                            tiempoEvento = DateTime.Now,
                            s3Data = new S3Data
                            {
                                nombreBalde = itemConfiguracion.Balde,
                                rutaObjeto = itemDocumento.rutaS3.Replace(itemConfiguracion.Balde + "/", "")
                            }
                        };
                        procesarMensajesSQS.PublicarMensaje(modeloEventoS3);
                        // The row is marked only after publishing succeeds. If publishing throws,
                        // this row stays unmarked and the exception ends the rest of the run.
                        operacionBD.Update("UPDATE DetalleDocumentos SET rutaLog= @parametro1 WHERE consecutivoProcesamiento=@parametro2 and configuracion=@parametro3 and numeroDocumento=@parametro4", "SQS", itemDocumento.consecutivoProcesamiento, itemDocumento.configuracion, itemDocumento.numeroDocumento);
                    }
                }
            }
        }
        /// <summary>
        /// The file's first line must be the document query, written as
        /// SentenciaSQLDocumentos=query. Each later line is a '|'-separated route turned into an
        /// ObjetoConfiguracion and kept only when its Objeto is not blank. An empty or unread file
        /// yields null, which IniciarProcesamiento treats as nothing to do.
        /// </summary>
        private List<ObjetoConfiguracion> ExtraerConfiguracionesDesdeRuta(string hRutasConfig)
        {
            List<string> configuraciones = LeerArchivos.LeerArchivoALista(hRutasConfig, System.Text.Encoding.UTF8);
            if (configuraciones == null || configuraciones.Count == 0)
            {
                return null;
            }
            queryDocumentos = configuraciones[0].Replace("SentenciaSQLDocumentos=", "").Trim();
            // The query line is removed once read so that it is not parsed as a route.
            configuraciones.RemoveAt(0);
            List<ObjetoConfiguracion> listaConfiguracion = new(configuraciones.Count);
            foreach (var item in configuraciones)
            {
                ObjetoConfiguracion configuracion = new(item.Split('|'));
                try
                {
                    if (!string.IsNullOrWhiteSpace(configuracion.Objeto))
                    {
                        listaConfiguracion.Add(configuracion);
                    }
                }
                catch (Exception e)
                {
                    // Reading Objeto can throw. The message is printed and the exception still
                    // propagates, which aborts the constructor.
                    Console.WriteLine(e.Message);
                    throw;
                }
            }
            return listaConfiguracion;
        }
    }
}
