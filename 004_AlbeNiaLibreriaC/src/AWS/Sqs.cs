/*
 * Wraps Amazon SQS calls for one queue: it reads up to ten messages and deserializes their JSON
 * bodies into types derived from SqsMessageBase, publishes objects as JSON, and deletes messages
 * one at a time or in batches. Each call that reaches the service builds a new AmazonSQSClient
 * from the stored key pair and region and disposes it when the call ends. The usual order is read,
 * process, then delete, using the receipt handle that the read stores in SqsData.Recibo. SQS
 * errors are written to the console with status, error code and request id, then rethrown.
 */
using Amazon;
using Amazon.Runtime;
using Amazon.SQS;
using Amazon.SQS.Model;
using AlbeNia.LibreriaC.AWS.Modelos;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.Json;
using System.Threading.Tasks;

namespace AlbeNia.LibreriaC.AWS
{

    public class Sqs
    {
        /// <summary>
        /// Queue targeted by every request; the two-argument constructor leaves it null, so it must
        /// be assigned before any read, publish or delete.
        /// </summary>
        public string QueueUrl { get; set; }

        private readonly string secretAccesKeyID;
        private readonly string accessKeyID;
        /// <summary>
        /// Used unless the four-argument constructor supplies another region.
        /// </summary>
        private readonly RegionEndpoint regionEndpoint = RegionEndpoint.USEast1;

        /// <summary>
        /// A null key throws ArgumentNullException; QueueUrl is not set here.
        /// </summary>
        public Sqs(string accessKeyID, string secretAccesKeyID)
        {
            this.secretAccesKeyID = secretAccesKeyID ?? throw new ArgumentNullException(nameof(secretAccesKeyID));
            this.accessKeyID = accessKeyID ?? throw new ArgumentNullException(nameof(accessKeyID));

        }

        /// <summary>
        /// The region stays at the USEast1 default.
        /// </summary>
        public Sqs(string accessKeyID, string secretAccesKeyID, string queueUrl)
        {
            this.secretAccesKeyID = secretAccesKeyID ?? throw new ArgumentNullException(nameof(secretAccesKeyID));
            this.accessKeyID = accessKeyID ?? throw new ArgumentNullException(nameof(accessKeyID));
            this.QueueUrl = queueUrl ?? throw new ArgumentNullException(nameof(queueUrl));
        }

        /// <summary>
        /// All four arguments are required, and any null throws ArgumentNullException.
        /// </summary>
        public Sqs(string accessKeyID, string secretAccesKeyID, string queueUrl, RegionEndpoint regionEndpoint)
        {
            this.secretAccesKeyID = secretAccesKeyID ?? throw new ArgumentNullException(nameof(secretAccesKeyID));
            this.accessKeyID = accessKeyID ?? throw new ArgumentNullException(nameof(accessKeyID));
            this.QueueUrl = queueUrl ?? throw new ArgumentNullException(nameof(queueUrl));
            this.regionEndpoint = regionEndpoint ?? throw new ArgumentNullException(nameof(regionEndpoint));
        }

        /// <summary>
        /// Lectura de información de cola SQS
        /// </summary>
        /// <typeparam name="T">Tipo de clase heredada de "SqsMessageBase"</typeparam>
        /// <returns></returns>
        public List<T> LeerDatosSqsMensajes<T>() where T : SqsMessageBase
        {

            // Stays empty if the queue returns no messages or if every body fails to deserialize.
            List<T> listaEventos = new List<T>();

            try
            {                
                using (AmazonSQSClient sqsClient = new AmazonSQSClient(accessKeyID, secretAccesKeyID, regionEndpoint))
                {
                    // A single receive with ten, the SQS per-call maximum, so one call returns at
                    // most ten messages. No visibility timeout or wait time is given, so the
                    // queue's own settings apply.
                    ReceiveMessageRequest receiveMessageRequest = new ReceiveMessageRequest()
                    {
                        QueueUrl = QueueUrl,
                        MaxNumberOfMessages = 10
                    };

                    ReceiveMessageResponse receiveMessageResponse = sqsClient.ReceiveMessage(receiveMessageRequest);

                    foreach (Message mensaje in receiveMessageResponse.Messages)
                    {
                        try
                        {
                            // Properties with no matching JSON name keep their defaults.
                            T datosMensaje = JsonSerializer.Deserialize<T>(mensaje.Body);

                            // Overwrites any SqsData that came in the body, so Recibo is always
                            // the handle from this receive. If a body of "null" deserializes to
                            // null, this assignment throws NullReferenceException, which the catch
                            // below handles.
                            datosMensaje.SqsData = new SqsData()
                            {
                                IdMensaje = mensaje.MessageId,
                                Recibo = mensaje.ReceiptHandle
                            };

                            listaEventos.Add(datosMensaje);
                        }
                        catch (Exception ex)
                        {
                            // A bad message is logged and skipped without being deleted, so it
                            // stays in the queue and is delivered again once its visibility
                            // timeout ends.
                            Console.WriteLine("Caught Exception: " + ex.Message);
                        }
                    }
                }
            }
            catch (AmazonSQSException ex)
            {
                // Failures of the receive call itself reach here and are rethrown after logging,
                // so the caller gets no partial list.
                Console.WriteLine("Caught Exception: " + ex.Message);
                Console.WriteLine("Response Status Code: " + ex.StatusCode.ToString());
                Console.WriteLine("Error Code: " + ex.ErrorCode);
                Console.WriteLine("Error Type: " + ex.ErrorType.ToString());
                Console.WriteLine("Request ID: " + ex.RequestId);

                throw;
            }
            catch (Exception ex)
            {
                // Any other failure, for example in building the client, is logged and rethrown
                // unchanged.
                Console.WriteLine("Caught Exception: " + ex.Message);
                throw;
            }
                       

            return listaEventos;
        }

        /// <summary>
        /// Lectura de información de cola SQS
        /// </summary>
        /// <typeparam name="T">Tipo de clase heredada de "SqsMessageBase"</typeparam>
        /// <returns></returns>
        public async Task<List<T>> LeerDatosSqsMensajesAsync<T>() where T : SqsMessageBase
        {

            // Follows the same steps as LeerDatosSqsMensajes, but awaits the receive and sets its
            // own timing.
            List<T> listaEventos = new List<T>();

            try
            {
                using (AmazonSQSClient sqsClient = new AmazonSQSClient(accessKeyID, secretAccesKeyID, regionEndpoint))
                {
                    // VisibilityTimeout 30 hides the received messages from other consumers for 30
                    // seconds, so processing and deletion must finish within that window or the
                    // messages are delivered again. WaitTimeSeconds 3 lets the call wait up to 3
                    // seconds for messages to arrive instead of returning at once.
                    ReceiveMessageRequest receiveMessageRequest = new ReceiveMessageRequest()
                    {
                        QueueUrl = QueueUrl,
                        MaxNumberOfMessages = 10,
                        VisibilityTimeout = 30,
                        WaitTimeSeconds = 3
                    };

                    ReceiveMessageResponse receiveMessageResponse = await sqsClient.ReceiveMessageAsync(receiveMessageRequest);

                    foreach (Message mensaje in receiveMessageResponse.Messages)
                    {
                        try
                        {
                            T datosMensaje = JsonSerializer.Deserialize<T>(mensaje.Body);

                            // Gives the caller the receipt handle that EliminarMensajeEnColaAsync
                            // or the batch delete needs.
                            datosMensaje.SqsData = new SqsData()
                            {
                                IdMensaje = mensaje.MessageId,
                                Recibo = mensaje.ReceiptHandle
                            };

                            listaEventos.Add(datosMensaje);
                        }
                        catch (Exception ex)
                        {
                            // The message is skipped here but stays in the queue.
                            Console.WriteLine("Caught Exception: " + ex.Message);
                        }
                    }
                }
            }
            catch (AmazonSQSException ex)
            {
                Console.WriteLine("Caught Exception: " + ex.Message);
                Console.WriteLine("Response Status Code: " + ex.StatusCode.ToString());
                Console.WriteLine("Error Code: " + ex.ErrorCode);
                Console.WriteLine("Error Type: " + ex.ErrorType.ToString());
                Console.WriteLine("Request ID: " + ex.RequestId);

                throw;
            }
            catch (Exception ex)
            {
                Console.WriteLine("Caught Exception: " + ex.Message);
                throw;
            }


            return listaEventos;
        }

        /// <summary>
        /// Publicación de un mensaje SQS
        /// </summary>
        /// <typeparam name="T">Objeto heredado de clase "SqsMessageBase"</typeparam>
        /// <param name="mensaje">información a ser publicada en cola SQS</param>
        public void PublicarMensaje<T>(T mensaje)
        {
            try
            {

                using (AmazonSQSClient sqsClient = new AmazonSQSClient(accessKeyID, secretAccesKeyID, regionEndpoint))
                {

                    // Null properties are left out of the body. For example, a ModeloEventoS3
                    // whose SqsData is null is written with only "tiempoEvento" and "s3Data", and
                    // the reader later fills SqsData from the received message.
                    JsonSerializerOptions serializationOptions = new JsonSerializerOptions()
                    {
                        DefaultIgnoreCondition = System.Text.Json.Serialization.JsonIgnoreCondition.WhenWritingNull
                    };

                    SendMessageRequest receiveMessageRequest = new SendMessageRequest()
                    {
                        QueueUrl = QueueUrl,
                        MessageBody = JsonSerializer.Serialize(mensaje, serializationOptions)
                    };

                    // The response, which includes the new message id, is discarded, so the caller
                    // gets nothing back.
                    sqsClient.SendMessage(receiveMessageRequest);
                }
            }
            catch (AmazonSQSException ex)
            {
                Console.WriteLine("Caught Exception: " + ex.Message);
                Console.WriteLine("Response Status Code: " + ex.StatusCode.ToString());
                Console.WriteLine("Error Code: " + ex.ErrorCode);
                Console.WriteLine("Error Type: " + ex.ErrorType.ToString());
                Console.WriteLine("Request ID: " + ex.RequestId);
                throw;
            }
            catch (Exception ex)
            {
                Console.WriteLine("Caught Exception: " + ex.Message);
                Console.WriteLine("Response Status Code: " + ex.StackTrace);
                throw;
            }

        }

        /// <summary>
        /// Publicación de un mensaje SQS
        /// </summary>
        /// <typeparam name="T">Objeto heredado de clase "SqsMessageBase"</typeparam>
        /// <param name="mensaje">información a ser publicada en cola SQS</param>
        public async Task PublicarMensajeAsync<T>(T mensaje)
        {

            try
            {
                using (AmazonSQSClient sqsClient = new AmazonSQSClient(accessKeyID, secretAccesKeyID, regionEndpoint))
                {
                    JsonSerializerOptions options = new JsonSerializerOptions()
                    {
                        DefaultIgnoreCondition = System.Text.Json.Serialization.JsonIgnoreCondition.WhenWritingNull
                    };

                    // Uses the same null-omitting serialization as the synchronous version, so
                    // both produce the same body.
                    SendMessageRequest receiveMessageRequest = new SendMessageRequest()
                    {
                        QueueUrl = QueueUrl,
                        MessageBody = JsonSerializer.Serialize(mensaje, options)
                    };

                    await sqsClient.SendMessageAsync(receiveMessageRequest);
                }
            }
            catch (AmazonSQSException ex)
            {
                Console.WriteLine("Caught Exception: " + ex.Message);
                Console.WriteLine("Response Status Code: " + ex.StatusCode.ToString());
                Console.WriteLine("Error Code: " + ex.ErrorCode);
                Console.WriteLine("Error Type: " + ex.ErrorType.ToString());
                Console.WriteLine("Request ID: " + ex.RequestId);
                throw;
            }
            catch (Exception ex)
            {
                Console.WriteLine("Caught Exception: " + ex.Message);
                Console.WriteLine("Response Status Code: " + ex.StackTrace);
                throw;
            }

        }

        /// <summary>
        /// Eliminación de mensaje en cola SQS
        /// </summary>
        /// <param name="mensajeReceiptHandle">Recibo de mensaje</param>
        public void EliminarMensajeEnCola(string mensajeReceiptHandle)
        {
            try
            {
                using (AmazonSQSClient sqsClient = new AmazonSQSClient(accessKeyID, secretAccesKeyID, regionEndpoint))
                {

                    // SQS identifies the message to delete by its receipt handle, not by its
                    // message id.
                    DeleteMessageRequest delRequest = new DeleteMessageRequest()
                    {
                        QueueUrl = QueueUrl,
                        ReceiptHandle = mensajeReceiptHandle
                    };

                    sqsClient.DeleteMessage(delRequest);
                }
            }
            catch (AmazonSQSException ex)
            {
                Console.WriteLine("Caught Exception: " + ex.Message);
                Console.WriteLine("Response Status Code: " + ex.StatusCode.ToString());
                Console.WriteLine("Error Code: " + ex.ErrorCode);
                Console.WriteLine("Error Type: " + ex.ErrorType.ToString());
                Console.WriteLine("Request ID: " + ex.RequestId);
                throw;
            }
        }

        /// <summary>
        /// Eliminación de mensaje en cola SQS
        /// </summary>
        /// <param name="mensajeReceiptHandle">Recibo de mensaje</param>
        public async Task EliminarMensajeEnColaAsync(string mensajeReceiptHandle)
        {
            try
            {
                using (AmazonSQSClient sqsClient = new AmazonSQSClient(accessKeyID, secretAccesKeyID, regionEndpoint))
                {

                    DeleteMessageRequest delRequest = new DeleteMessageRequest()
                    {
                        QueueUrl = QueueUrl,
                        ReceiptHandle = mensajeReceiptHandle
                    };

                    await sqsClient.DeleteMessageAsync(delRequest);
                }
            }
            catch (AmazonSQSException ex)
            {
                Console.WriteLine("Caught Exception: " + ex.Message);
                Console.WriteLine("Response Status Code: " + ex.StatusCode.ToString());
                Console.WriteLine("Error Code: " + ex.ErrorCode);
                Console.WriteLine("Error Type: " + ex.ErrorType.ToString());
                Console.WriteLine("Request ID: " + ex.RequestId);
                throw;
            }
            catch (Exception ex)
            {
                // Unlike the synchronous delete, other exceptions are also logged before being
                // rethrown.
                Console.WriteLine("Caught Exception: " + ex.Message);
                throw;
            }
        }

        /// <summary>
        /// Eliminación de mensajes en cola SQS
        /// </summary>
        /// <param name="mensajesAEliminar">Recibos de mensaje</param>
        public void EliminarMensajesEnLoteEnCola(IEnumerable<(string, string)> mensajesAEliminar)
        {

            // A null or empty input returns without creating a client or contacting SQS.
            if (mensajesAEliminar == null || !mensajesAEliminar.Any())
                return;

            try
            {

                // Item1 becomes the entry Id and Item2 the ReceiptHandle. The projection is lazy
                // and only builds the entries when enumerated below.
                var solicitudEliminar = mensajesAEliminar.Select(mensajeEliminar => new DeleteMessageBatchRequestEntry(mensajeEliminar.Item1, mensajeEliminar.Item2));

                if (solicitudEliminar.Any())
                {
                    using (AmazonSQSClient sqsClient = new AmazonSQSClient(accessKeyID, secretAccesKeyID, regionEndpoint))
                    {
                        // ToList builds the entries, and all of them are sent to QueueUrl in a
                        // single DeleteMessageBatch request.
                        sqsClient.DeleteMessageBatch(QueueUrl, solicitudEliminar.ToList());
                    }
                }
            }
            catch (AmazonSQSException ex)
            {
                Console.WriteLine("Caught Exception: " + ex.Message);
                Console.WriteLine("Response Status Code: " + ex.StatusCode.ToString());
                Console.WriteLine("Error Code: " + ex.ErrorCode);
                Console.WriteLine("Error Type: " + ex.ErrorType.ToString());
                Console.WriteLine("Request ID: " + ex.RequestId);

                // Only errors for the request as a whole throw here; the response from the batch
                // call is not read.
                throw;
            }
            catch (Exception ex)
            {
                Console.WriteLine("Caught Exception: " + ex.Message);

                throw;
            }
        }

        /// <summary>
        /// Eliminación de mensajes en cola SQS
        /// </summary>
        /// <param name="mensajesAEliminar">Recibos de mensaje</param>
        public async Task EliminarMensajesEnLoteEnColaAsync(IEnumerable<(string, string)> mensajesAEliminar)
        {

            // Returns a completed task for null or empty input, without any SQS call.
            if (mensajesAEliminar == null || !mensajesAEliminar.Any())
                return;

            try
            {
                var solicitudEliminar = mensajesAEliminar.Select(mensajeEliminar => new DeleteMessageBatchRequestEntry(mensajeEliminar.Item1, mensajeEliminar.Item2));

                if (solicitudEliminar.Any())
                {
                    using (AmazonSQSClient sqsClient = new AmazonSQSClient(accessKeyID, secretAccesKeyID, regionEndpoint))
                    {
                        // The response from the batch call is not read, and the client is disposed
                        // only after the await finishes.
                        await sqsClient.DeleteMessageBatchAsync(QueueUrl, solicitudEliminar.ToList());
                    }
                }
            }
            catch (AmazonSQSException ex)
            {
                Console.WriteLine("Caught Exception: " + ex.Message);
                Console.WriteLine("Response Status Code: " + ex.StatusCode.ToString());
                Console.WriteLine("Error Code: " + ex.ErrorCode);
                Console.WriteLine("Error Type: " + ex.ErrorType.ToString());
                Console.WriteLine("Request ID: " + ex.RequestId);

                throw;
            }
            catch (Exception ex)
            {
                Console.WriteLine("Caught Exception: " + ex.Message);

                throw;
            }
        }
    }
}
