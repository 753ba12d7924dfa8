/*
 * Wraps Amazon S3 list, upload, download, move and delete calls in methods that catch their
 * exceptions and return a message string instead. Each method builds its own AmazonS3Client from
 * the key pair and region stored by the constructor, and disposes it before returning, so calls
 * share no client state. Success is an empty string, except for SubirObjetoABalde, which returns
 * "OK". Only ListarObjetosDeDir reads the proxy properties. Only it and SubirObjetoABalde set the
 * process-wide TLS protocol mask.
 */
using Amazon;
using Amazon.Runtime;
using Amazon.S3;
using Amazon.S3.Model;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;

namespace AlbeNia.LibreriaC.AWS
{
    /// <summary>
    /// Clase que permite realizar operaciones en AWS S3
    /// </summary>
    public class S3
    {
        /// <summary>
        /// Only ListarObjetosDeDir reads these, and only when ProxyHost is non-empty. ProxyPort is
        /// then parsed as an integer, so a non-numeric value makes that call return the parse error
        /// message.
        /// </summary>
        public String ProxyHost { get; set; } = string.Empty;
        public String ProxyPort { get; set; } = string.Empty;
        public String ProxyUserName { get; set; } = string.Empty;
        public String ProxyPwd { get; set; } = string.Empty;

        /// <summary>
        /// Credentials are kept for the object's lifetime and passed to a new client in every
        /// method. Null values are rejected by the constructor, but empty strings are not checked.
        /// </summary>
        private readonly string accessKeyID;
        private readonly string secretAccessKeyID;
        /// <summary>
        /// Defaults to US East 1. The three-argument constructor also falls back to it when given a
        /// null region.
        /// </summary>
        private readonly RegionEndpoint regionEndpoint = RegionEndpoint.USEast1;

        public S3(string accessKeyID, string secretAccessKeyID)
        {
            this.accessKeyID = accessKeyID ?? throw new ArgumentNullException(nameof(accessKeyID));
            this.secretAccessKeyID = secretAccessKeyID ?? throw new ArgumentNullException(nameof(secretAccessKeyID));
        }
        public S3(string accessKeyID, string secretAccessKeyID, RegionEndpoint regionEndpoint)
            : this(accessKeyID, secretAccessKeyID)
        {
            this.regionEndpoint = regionEndpoint ?? RegionEndpoint.USEast1;
        }

        /// <summary>
        /// Método que lista todos los objetos que se encuentren en una carpeta dentro del balde
        /// retorna mensaje con errores o vacía si no encuentra ninguno
        /// </summary>
        /// <param name="sNombreBalde"></param>
        /// <param name="listKeyObjetosABorrar"></param>
        /// <param name="carpetaCiclo"></param>
        /// <returns></returns>
        public string ListarObjetosDeDir(string sNombreBalde, ref List<string> listKeyObjetosABorrar, string carpetaCiclo)
        {
            // Appends the keys found under carpetaCiclo to the caller's list and keeps any entries
            // already there. Returns the collected error messages, or an empty string when none
            // occurred.
            string sMensaje = string.Empty;
            try
            {
                AmazonS3Config AwsClientConfig = new AmazonS3Config()
                {
                    RegionEndpoint = regionEndpoint
                };

                // The proxy is applied only with a host set. A null or empty ProxyPort then turns
                // into 0 or a format error that the outer catch reports.
                if (!string.IsNullOrEmpty(this.ProxyHost))
                {
                    AwsClientConfig.ProxyHost = this.ProxyHost;
                    AwsClientConfig.ProxyPort = Convert.ToInt32(this.ProxyPort);
                    AwsClientConfig.ProxyCredentials = new System.Net.NetworkCredential(this.ProxyUserName, this.ProxyPwd);
                }

                // This listing call uses 10-second limits and at most two retries, much shorter
                // than the download method's limits.
                AwsClientConfig.Timeout = TimeSpan.FromSeconds(10);
                AwsClientConfig.ReadWriteTimeout = TimeSpan.FromSeconds(10);
                AwsClientConfig.MaxErrorRetry = 2;

                // Sets a static, process-wide mask allowing TLS 1.2 and 1.3, so it affects every
                // ServicePointManager connection in the process, not just this client.
                System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12 | System.Net.SecurityProtocolType.Tls13;

                ListObjectsV2Response response = null;
                // S3 service errors are caught here, so the response stays null and the key loop
                // below is skipped. Any other failure falls through to the outer catch.
                try
                {
                    using (AmazonS3Client client = new AmazonS3Client(accessKeyID, secretAccessKeyID, AwsClientConfig))
                    {
                        var request = new ListObjectsV2Request();
                        request.BucketName = sNombreBalde;
                        // Only one page is requested and no continuation token is followed, so at
                        // most 100 keys come back per call even when the folder holds more.
                        request.MaxKeys = 100;
                        // Forcing a trailing slash makes "dir1" list only "dir1/..." and not also
                        // "dir10/...". A null carpetaCiclo throws here and is reported by the
                        // outer catch.
                        request.Prefix = carpetaCiclo.EndsWith("/") ? carpetaCiclo : carpetaCiclo + "/";
                        response = client.ListObjectsV2(request);
                    }
                }
                catch (AmazonS3Exception ex)
                {
                    sMensaje += ex.Message + Environment.NewLine;
                }

                if (response != null && response.S3Objects.Any())
                {
                    // Keys ending in "$folder$" are left out. For example, "dir1/x$folder$" is
                    // skipped while "dir1/a.txt" is added.
                    foreach (var objeto in response.S3Objects.Where(x => !x.Key.EndsWith("$folder$")))
                    {
                        listKeyObjetosABorrar.Add(objeto.Key);
                    }
                }
            }
            catch (Exception ex)
            {
                sMensaje += ex.Message + Environment.NewLine;
            }

            return sMensaje;
        }

        /// <summary>
        /// Sube un objeto local a algún Balde S3
        /// </summary>
        /// <param name="sNombreBalde"></param>
        /// <param name="sRutaObjeto"></param>
        /// <param name="sKeyObjeto"></param>
        /// <param name="bSSEncrip"></param>
        /// <returns></returns>
        public string SubirObjetoABalde(string sNombreBalde, string sRutaObjeto, string sKeyObjeto, bool bSSEncrip = true, bool accelerateEndpoint = false)
        {
            // Uploads the local file at sRutaObjeto under sKeyObjeto. Returns "OK" on success,
            // unlike the other methods, which return an empty string. Failures return text
            // starting with "ERROR:".
            string sMensaje = string.Empty;
            try
            {
                // Acceleration is kept only for bucket names that are non-empty and contain no dot
                // or uppercase letter, since accelerated endpoints put the bucket name into a DNS
                // host name. For example, "my.bucket" or "MyBucket" falls back to the regular
                // endpoint.
                accelerateEndpoint = accelerateEndpoint
                    && !string.IsNullOrEmpty(sNombreBalde)
                    && !sNombreBalde.Contains(".")
                    && !sNombreBalde.Any(char.IsUpper);

                // No proxy is applied to this client, even when the proxy properties are set.
                AmazonS3Config AwsClientConfig = new AmazonS3Config()
                {
                    RegionEndpoint = regionEndpoint,
                    Timeout = TimeSpan.FromSeconds(10),
                    ReadWriteTimeout = TimeSpan.FromSeconds(10),
                    MaxErrorRetry = 2,
                    UseAccelerateEndpoint = accelerateEndpoint
                };

                System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12 | System.Net.SecurityProtocolType.Tls13;
                using (AmazonS3Client client = new AmazonS3Client(accessKeyID, secretAccessKeyID, AwsClientConfig))
                {
                    // With FilePath set, the SDK reads the local file itself, so a missing or
                    // unreadable file surfaces as an exception handled by the catch blocks below.
                    PutObjectRequest request = new PutObjectRequest
                    {
                        BucketName = sNombreBalde,
                        Key = sKeyObjeto,
                        FilePath = sRutaObjeto,
                        Timeout = TimeSpan.FromSeconds(10)
                    };

                    // Server-side AES-256 encryption is requested by default. Passing false leaves
                    // encryption to the bucket's own settings.
                    if (bSSEncrip) request.ServerSideEncryptionMethod = ServerSideEncryptionMethod.AES256;

                    // Writes the target, the request object and, after the call, the HTTP status
                    // code to the console.
                    Console.WriteLine(sNombreBalde + "/" + sKeyObjeto + sRutaObjeto);
                    Console.WriteLine(request);
                    PutObjectResponse response = client.PutObject(request);
                    Console.WriteLine(response.HttpStatusCode);
                }
            }
            catch (AmazonS3Exception ex)
            {
                // S3 service errors are tagged "azEx" and all other exceptions "ex", so the caller
                // can tell them apart. Both also print the message and stack trace.
                sMensaje += $"ERROR: en SubirObjetoABalde (azEx): {ex.Message} {Environment.NewLine}";
                Console.WriteLine(ex.Message);
                Console.WriteLine(ex.StackTrace);
            }
            catch (Exception ex)
            {
                sMensaje += $"ERROR: en SubirObjetoABalde (ex): {ex.Message} {Environment.NewLine}";
                Console.WriteLine(ex.Message);
                Console.WriteLine(ex.StackTrace);
            }

            return string.IsNullOrWhiteSpace(sMensaje) ? "OK" : sMensaje;
        }

        /// <summary>
        /// Método que descarga del S3 un archivo al path local con el nombre con el que quedará localmente
        /// retorna un string con el mensaje de error o vacío si no encuentra ninguno.
        /// </summary>
        /// <param name="sNombreBalde"></param>
        /// <param name="sRutaS3Objeto"></param>
        /// <param name="sRutaObjeto"></param>
        /// <returns></returns>
        public string DescargarObjetoDeBalde(string sNombreBalde, string sRutaS3Objeto, string sRutaObjeto)
        {
            // Downloads one object to sRutaObjeto, replacing any local file. Returns an empty
            // string on success, or error text, including when the written file's size differs
            // from the object's ContentLength.
            string sMensaje = String.Empty;
            try
            {
                // Allows far longer limits than listing or upload: 100 s, 300 s for reads and
                // writes, and up to 8 retries. No proxy is applied.
                AmazonS3Config AwsClientConfig = new AmazonS3Config()
                {
                    Timeout = TimeSpan.FromSeconds(100),
                    ReadWriteTimeout = TimeSpan.FromSeconds(300),
                    MaxErrorRetry = 8,
                    RegionEndpoint = regionEndpoint
                };

                // An existing file is deleted first so the download starts from an empty target.
                // If deletion fails, the message is kept and the download is still attempted.
                if (File.Exists(sRutaObjeto))
                {
                    try
                    {
                        File.Delete(sRutaObjeto);
                    }
                    catch (Exception exxx)
                    {
                        sMensaje += $"Se intentó borrar el archivo {sRutaObjeto} y se generó excepción: {exxx.Message}{Environment.NewLine}";
                    }
                }

                // Stays 0 when the request fails, and the size check below compares against it.
                long tamanoArchivoEnS3 = 0;
                using (var cAmazonS3Client = new AmazonS3Client(accessKeyID, secretAccessKeyID, AwsClientConfig))
                {
                    // Exceptions from the request are only written to the console and are not
                    // added to the message. The outcome then rests on the size check below.
                    try
                    {
                        GetObjectRequest request = new GetObjectRequest
                        {
                            BucketName = sNombreBalde,
                            Key = sRutaS3Objeto
                        };

                        using (GetObjectResponse response = cAmazonS3Client.GetObject(request))
                        {
                            tamanoArchivoEnS3 = response.ContentLength;
                            if (response.HttpStatusCode == HttpStatusCode.OK)
                            {
                                response.WriteResponseStreamToFile(sRutaObjeto);
                            }
                            else
                            {
                                // This assignment, like the size-check one below, replaces any
                                // earlier text such as a failed-deletion notice.
                                sMensaje = "Error: Archivo Incompleto.";
                            }
                        }
                    }
                    catch (Exception exx)
                    {
                        Console.WriteLine(exx.Message);
                    }
                }

                // Reading Length throws FileNotFoundException when no file was written, and the
                // outer catch appends that message. Example: ContentLength 2048 with a 2048-byte
                // file gives no error, while a 1500-byte file gives the incomplete-download
                // message.
                FileInfo fi = new FileInfo(sRutaObjeto);
                if (fi.Length != tamanoArchivoEnS3)
                {
                    sMensaje = "Error en la descarga del archivo, archivo incompleto.";
                }
            }
            catch (AmazonS3Exception amazonS3Exception)
            {
                sMensaje += amazonS3Exception.Message + " " + Environment.NewLine;
            }
            catch (Exception ex)
            {
                sMensaje += $"{ex.Message} {Environment.NewLine}";
            }

            return sMensaje;
        }

        /// <summary>
        /// Método que mueve objetos en un s3 en realidad es una mentira, primero copia y luego elimina el origen ya que el Move que trae la librería tambien lo hace asi
        /// </summary>
        /// <param name="sNombreBalde"></param>
        /// <param name="sKeyObjetoOrig"></param>
        /// <param name="sBaldeDest"></param>
        /// <param name="sKeyObjetoDest"></param>
        /// <returns></returns>
        public string MoverObjetosEnS3(string sNombreBalde, string sKeyObjetoOrig, string sBaldeDest, string sKeyObjetoDest)
        {
            // Copies the object to sBaldeDest/sKeyObjetoDest with AES-256 encryption and the
            // Standard storage class, then deletes the source. Returns an empty string or text
            // starting with "ERROR: en MoverObjetosEnS3/".
            string sMensaje = String.Empty;
            try
            {
                // Uses the SDK's default client settings, with no proxy and none of the custom
                // timeouts used elsewhere in the class.
                using (AmazonS3Client cAmazonS3Client = new AmazonS3Client(accessKeyID, secretAccessKeyID, regionEndpoint))
                {
                    CopyObjectRequest copyRequest = new CopyObjectRequest
                    {
                        SourceBucket = sNombreBalde,
                        SourceKey = sKeyObjetoOrig,
                        DestinationBucket = sBaldeDest,
                        DestinationKey = sKeyObjetoDest,
                        ServerSideEncryptionMethod = ServerSideEncryptionMethod.AES256,
                        StorageClass = S3StorageClass.Standard
                    };

                    // For keys containing "_imp.ps" or "IV_", the copy is skipped but the delete
                    // below still runs; for example, "lote/IV_01.txt" is only deleted. When the
                    // copy throws, the delete is never reached and the source stays in place.
                    if (!sKeyObjetoOrig.Contains("_imp.ps") && !sKeyObjetoOrig.Contains("IV_")) cAmazonS3Client.CopyObject(copyRequest);

                    DeleteObjectRequest deleteRequest = new DeleteObjectRequest
                    {
                        BucketName = sNombreBalde,
                        Key = sKeyObjetoOrig
                    };

                    // Deletes from the source bucket, which may differ from the destination
                    // bucket.
                    cAmazonS3Client.DeleteObject(deleteRequest);
                }
            }
            catch (Exception ex)
            {
                sMensaje = "ERROR: en MoverObjetosEnS3/" + ex.Message;
            }

            return sMensaje;
        }

        /// <summary>
        /// Método que elimina un objeto de un balde en S3.
        /// </summary>
        /// <param name="sNombreBalde"></param>
        /// <param name="sKeyObjetoOrig"></param>
        /// <returns></returns>
        public string EliminarObjetosEnS3(string sNombreBalde, string sKeyObjetoOrig)
        {
            // Deletes a single key. S3 reports success for a key that does not exist, so an empty
            // result does not prove the object was there.
            string sMensaje = string.Empty;
            try
            {
                using (AmazonS3Client cAmazonS3Client = new AmazonS3Client(accessKeyID, secretAccessKeyID, regionEndpoint))
                {
                    DeleteObjectRequest deleteRequest = new DeleteObjectRequest
                    {
                        BucketName = sNombreBalde,
                        Key = sKeyObjetoOrig
                    };

                    cAmazonS3Client.DeleteObject(deleteRequest);
                }
            }
            catch (Exception ex)
            {
                sMensaje = "ERROR: en EliminarObjetosEnS3/" + ex.Message;
            }

            return sMensaje;
        }
    }
}
