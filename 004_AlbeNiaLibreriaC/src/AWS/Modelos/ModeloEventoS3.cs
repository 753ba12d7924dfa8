/*
 * Shapes for queue messages: SqsMessageBase holds the message id and receipt handle, which the
 * reader fills after deserializing, and ModeloEventoS3 adds an event time and bucket object data
 * read from the JSON body.
 */
using System;

namespace AlbeNia.LibreriaC.AWS.Modelos
{

    /// <summary>
    /// The reader deserializes the body into this type, so JSON names must match these property
    /// names exactly (System.Text.Json is case-sensitive by default), for example "tiempoEvento"
    /// and "s3Data".
    /// </summary>
    public class ModeloEventoS3: SqsMessageBase
    {
        public DateTime tiempoEvento { get; set; }
        public S3Data s3Data { get; set; }
    }

    public class SqsData
    {
        public string IdMensaje { get; set; }
        public string Recibo { get; set; }
    }

    public class S3Data
    {
        public string nombreBalde { get; set; }
        public string rutaObjeto { get; set; }
        public string tamanoObjeto { get; set; }
    }

    public class SqsMessageBase
    {
        public SqsData SqsData { get; set; }
    }
}
