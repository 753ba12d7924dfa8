/*
 * Provides async download, move and delete operations on S3 that mirror the synchronous S3 class.
 * Each call builds and disposes its own client from the stored key pair and region, catches
 * exceptions, and returns an error message or an empty string on success. Unlike the synchronous
 * class, the download adds request failures to the message, and it runs its size check only when
 * nothing has failed so far.
 */
using Amazon;
using Amazon.Runtime;
using Amazon.S3;
using Amazon.S3.Model;
using System;
using System.IO;
using System.Net;
using System.Threading.Tasks;

namespace AlbeNia.LibreriaC.AWS
{
    public class S3Async
    {
        public String ProxyHost { get; set; } = string.Empty;
        public String ProxyPort { get; set; } = string.Empty;
        public String ProxyUserName { get; set; } = string.Empty;
        public String ProxyPwd { get; set; } = string.Empty;

        /// <summary>
        /// Null keys are rejected by the constructor, but empty strings are not checked.
        /// </summary>
        private readonly string accessKeyID;
        private readonly string secretAccessKeyID;
        /// <summary>
        /// Defaults to US East 1. The three-argument constructor keeps that default when passed a
        /// null region.
        /// </summary>
        private readonly RegionEndpoint regionEndpoint = RegionEndpoint.USEast1;

        public S3Async(string accessKeyID, string secretAccessKeyID)
        {
            this.accessKeyID = accessKeyID ?? throw new ArgumentNullException(nameof(accessKeyID));
            this.secretAccessKeyID = secretAccessKeyID ?? throw new ArgumentNullException(nameof(secretAccessKeyID));
        }
        public S3Async(string accessKeyID, string secretAccessKeyID, RegionEndpoint regionEndpoint)
            : this(accessKeyID, secretAccessKeyID)
        {
            this.regionEndpoint = regionEndpoint ?? RegionEndpoint.USEast1;
        }

        public async Task<string> DescargarObjetoDeBaldeAsync(string sNombreBalde, string sRutaS3Objeto, string sRutaObjeto)
        {
            // Deletes any existing local file, streams the object to sRutaObjeto, then compares
            // the written length with ContentLength.
            var sMensaje = string.Empty;
            try
            {
                var AwsClientConfig = new AmazonS3Config()
                {
                    Timeout = TimeSpan.FromSeconds(100),
                    ReadWriteTimeout = TimeSpan.FromSeconds(300),
                    MaxErrorRetry = 8,
                    RegionEndpoint = regionEndpoint
                };

                // A failed deletion is recorded, and because the message is then non-empty, the
                // size check below is skipped even if the download succeeds.
                if (File.Exists(sRutaObjeto))
                {
                    try
                    {
                        File.Delete(sRutaObjeto);
                    }
                    catch (Exception ex)
                    {
                        sMensaje += $"Se intentó borrar el archivo {sRutaObjeto} y se generó excepción: {ex.Message}{Environment.NewLine}";
                    }
                }

                long tamanoArchivoEnS3 = 0;
                using (var cAmazonS3Client = new AmazonS3Client(accessKeyID, secretAccessKeyID, AwsClientConfig))
                {
                    try
                    {
                        var request = new GetObjectRequest
                        {
                            BucketName = sNombreBalde,
                            Key = sRutaS3Objeto
                        };

                        using (var response = await cAmazonS3Client.GetObjectAsync(request))
                        {
                            tamanoArchivoEnS3 = response.ContentLength;
                            if (response.HttpStatusCode == HttpStatusCode.OK)
                            {
                                // The false argument overwrites rather than appends, and default
                                // passes no cancellation token.
                                await response.WriteResponseStreamToFileAsync(sRutaObjeto, false, default);
                            }
                            else
                            {
                                sMensaje = "Error: Archivo Incompleto.";
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        // Unlike the synchronous version, request failures are added to the
                        // message, which also skips the size check.
                        sMensaje += $"{ex.Message} {Environment.NewLine}";
                    }
                }

                // The check runs only when nothing has failed, so it does not probe a file that a
                // failed request never wrote. Example: ContentLength 4096 with a 4000-byte file
                // yields the incomplete-download message.
                if (String.IsNullOrEmpty(sMensaje))
                {
                    FileInfo fi = new FileInfo(sRutaObjeto);
                    if (fi.Length != tamanoArchivoEnS3)
                    {
                        sMensaje = "Error en la descarga del archivo, archivo incompleto.";
                    }
                }
            }
            catch (AmazonS3Exception ex)
            {
                sMensaje += $"{ex.Message} {Environment.NewLine}";
            }
            catch (Exception ex)
            {
                sMensaje += $"{ex.Message} {Environment.NewLine}";
            }

            return sMensaje;
        }

        public async Task<string> MoverObjetosEnS3Async(string sNombreBalde, string sKeyObjetoOrig, string sBaldeDest, string sKeyObjetoDest)
        {
            var sMensaje = String.Empty;
            try
            {
                // Uses the SDK's default client settings, with no custom timeouts or retries.
                using (var cAmazonS3Client = new AmazonS3Client(accessKeyID, secretAccessKeyID, regionEndpoint))
                {
                    var copyRequest = new CopyObjectRequest
                    {
                        SourceBucket = sNombreBalde,
                        SourceKey = sKeyObjetoOrig,
                        DestinationBucket = sBaldeDest,
                        DestinationKey = sKeyObjetoDest,
                        ServerSideEncryptionMethod = ServerSideEncryptionMethod.AES256,
                        StorageClass = S3StorageClass.Standard
                    };

                    // The copy is skipped for keys containing "_imp.ps" or "IV_", but the delete
                    // still runs. A failed copy throws before the delete, leaving the source in
                    // place.
                    if (!sKeyObjetoOrig.Contains("_imp.ps") && !sKeyObjetoOrig.Contains("IV_"))
                    {
                        await cAmazonS3Client.CopyObjectAsync(copyRequest);
                    }

                    var deleteRequest = new DeleteObjectRequest
                    {
                        BucketName = sNombreBalde,
                        Key = sKeyObjetoOrig
                    };

                    await cAmazonS3Client.DeleteObjectAsync(deleteRequest);
                }
            }
            catch (Exception ex)
            {
                // Uses the same message prefix as the synchronous method, so callers can handle
                // both results alike.
                sMensaje = $"ERROR: en MoverObjetosEnS3/{ex.Message}";
            }

            return sMensaje;
        }

        public async Task<string> EliminarObjetosEnS3Async(string sNombreBalde, string sKeyObjetoOrig)
        {
            // Deletes one key and returns an empty string on success, or text prefixed "ERROR: en
            // EliminarObjetosEnS3/".
            var sMensaje = string.Empty;
            try
            {
                using (var cAmazonS3Client = new AmazonS3Client(accessKeyID, secretAccessKeyID, regionEndpoint))
                {
                    var deleteRequest = new DeleteObjectRequest
                    {
                        BucketName = sNombreBalde,
                        Key = sKeyObjetoOrig
                    };

                    await cAmazonS3Client.DeleteObjectAsync(deleteRequest);
                }
            }
            catch (Exception ex)
            {
                sMensaje = $"ERROR: en EliminarObjetosEnS3/{ex.Message}";
            }

            return sMensaje;
        }
    }
}
