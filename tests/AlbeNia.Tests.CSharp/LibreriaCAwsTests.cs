/*
 * Tests the S3, S3Async and Sqs wrappers against a local moto server. The Moto helpers create a
 * bucket or queue with a unique name for each test. They also read buckets and queues directly
 * with the AWS SDK, so the assertions never depend on the wrappers under test. The module
 * initializer sets AWS_ENDPOINT_URL before any test builds a client. The S3 wrappers report
 * success as "" (upload as "OK") and failure as error text. Sqs throws on a queue that does not
 * exist.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using AlbeNia.LibreriaC.AWS;
using AlbeNia.LibreriaC.AWS.Modelos;
using Amazon;
using Amazon.S3;
using Amazon.S3.Model;
using Amazon.SQS;
using Xunit;

namespace AlbeNia.Tests.CSharp;

/// <summary>
/// The local moto server (tests/servicios.sh) stands in for S3 and SQS: the AWS SDK reaches it
/// through its AWS_ENDPOINT_URL setting; moto takes any key.
/// </summary>
internal static class Moto
{
    internal const string Url = "http://127.0.0.1:5000";
    internal const string Clave = "prueba", Secreto = "prueba-secreto";

    /// <summary>
    /// As a module initializer it runs when the assembly loads, so the variable is set before any
    /// SDK client in a test reads it.
    /// </summary>
    [System.Runtime.CompilerServices.ModuleInitializer]
    internal static void Preparar() => Environment.SetEnvironmentVariable("AWS_ENDPOINT_URL", Url);

    internal static string Balde()
    {
        // A fresh bucket per test means key listings show only that test's objects.
        string nombre = "balde-" + Guid.NewGuid().ToString("N").Substring(0, 12);
        using var s3 = new AmazonS3Client(Clave, Secreto, RegionEndpoint.USEast1);
        s3.PutBucket(nombre);
        return nombre;
    }

    internal static string Cola(string nombre = null)
    {
        using var sqs = new AmazonSQSClient(Clave, Secreto, RegionEndpoint.USEast1);
        string url = sqs.CreateQueue(nombre ?? "cola-" + Guid.NewGuid().ToString("N").Substring(0, 12)).QueueUrl;
        // A named queue may still exist with messages from an earlier run, so it is purged. A
        // generated name always gives a new, empty queue.
        if (nombre != null) sqs.PurgeQueue(url);
        return url;
    }

    internal static void Poner(string balde, string llave, string texto)
    {
        using var s3 = new AmazonS3Client(Clave, Secreto, RegionEndpoint.USEast1);
        s3.PutObject(new PutObjectRequest { BucketName = balde, Key = llave, ContentBody = texto });
    }

    internal static List<string> Llaves(string balde)
    {
        using var s3 = new AmazonS3Client(Clave, Secreto, RegionEndpoint.USEast1);
        // A single ListObjectsV2 call returns at most one page of keys, which is enough for the
        // few objects these tests write.
        return s3.ListObjectsV2(new ListObjectsV2Request { BucketName = balde }).S3Objects.Select(o => o.Key).ToList();
    }

    internal static string Leer(string balde, string llave)
    {
        using var s3 = new AmazonS3Client(Clave, Secreto, RegionEndpoint.USEast1);
        using var r = s3.GetObject(balde, llave);
        return new StreamReader(r.ResponseStream).ReadToEnd();
    }

    internal static int Mensajes(string cola)
    {
        using var sqs = new AmazonSQSClient(Clave, Secreto, RegionEndpoint.USEast1);
        // SQS returns attribute values as strings, so the count is parsed.
        return int.Parse(sqs.GetQueueAttributes(cola, new List<string> { "All" }).Attributes["ApproximateNumberOfMessages"]);
    }
}

public class LibreriaCAwsTests
{
    /// <summary>
    /// Writes the text to a file with a unique name, because the upload wrappers take a local path.
    /// </summary>
    private static string Temporal(string texto)
    {
        string ruta = Path.Combine(Path.GetTempPath(), "aws_" + Guid.NewGuid().ToString("N") + ".txt");
        File.WriteAllText(ruta, texto);
        return ruta;
    }

    [Fact]
    public void S3SubeListaDescargaMueveYElimina()
    {
        string balde = Moto.Balde();
        var s3 = new S3(Moto.Clave, Moto.Secreto);
        // Upload signals success with "OK", while the other S3 wrapper methods return "".
        Assert.Equal("OK", s3.SubirObjetoABalde(balde, Temporal("hola"), "entrada/a.txt"));
        Moto.Poner(balde, "entrada2/b.txt", "otro");

        var llaves = new List<string>();
        // "entrada/a.txt" is the only key listed; "entrada2/b.txt" also begins with the text
        // "entrada" but is left out, so the prefix is treated as a folder.
        Assert.Equal("", s3.ListarObjetosDeDir(balde, ref llaves, "entrada"));
        Assert.Equal(new[] { "entrada/a.txt" }, llaves);

        string destino = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
        Assert.Equal("", s3.DescargarObjetoDeBalde(balde, "entrada/a.txt", destino));
        Assert.Equal("hola", File.ReadAllText(destino));

        // After the move only salida/a.txt is left, so the source key is removed once the copy is
        // made (checked at the end).
        Assert.Equal("", s3.MoverObjetosEnS3(balde, "entrada/a.txt", balde, "salida/a.txt"));
        Assert.Equal("hola", Moto.Leer(balde, "salida/a.txt"));
        Assert.Equal("", s3.EliminarObjetosEnS3(balde, "entrada2/b.txt"));
        Assert.Equal(new[] { "salida/a.txt" }, Moto.Llaves(balde));
    }

    [Fact]
    public void S3MoverNoCopiaImpPsNiIV()
    {
        string balde = Moto.Balde();
        Moto.Poner(balde, "e/IV_1.pdf", "x");
        // For a key named IV_..., the move still reports success, yet the bucket ends empty: the
        // source is deleted and no copy is written.
        Assert.Equal("", new S3(Moto.Clave, Moto.Secreto).MoverObjetosEnS3(balde, "e/IV_1.pdf", balde, "s/IV_1.pdf"));
        Assert.Empty(Moto.Llaves(balde));
    }

    [Fact]
    public void S3ErroresDeBaldeInexistente()
    {
        var s3 = new S3(Moto.Clave, Moto.Secreto);
        var llaves = new List<string>();
        // The listing error carries S3's own message, while upload and move put their own "ERROR:
        // en <method>" tag in front.
        Assert.Contains("bucket does not exist", s3.ListarObjetosDeDir("no-existe-balde", ref llaves, "x"));
        Assert.StartsWith("ERROR: en SubirObjetoABalde", s3.SubirObjetoABalde("no-existe-balde", Temporal("x"), "a.txt"));
        Assert.NotEqual("", s3.DescargarObjetoDeBalde("no-existe-balde", "a.txt", Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))));
        Assert.StartsWith("ERROR: en MoverObjetosEnS3/", s3.MoverObjetosEnS3("no-existe-balde", "a.txt", "no-existe-balde", "b.txt"));
    }

    [Fact]
    public async Task S3AsyncDescargaMueveYElimina()
    {
        string balde = Moto.Balde();
        Moto.Poner(balde, "e/a.txt", "uno");
        Moto.Poner(balde, "e/b.txt", "dos");
        var s3 = new S3Async(Moto.Clave, Moto.Secreto);
        string destino = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
        // The async wrappers use the same convention: "" means success.
        Assert.Equal("", await s3.DescargarObjetoDeBaldeAsync(balde, "e/a.txt", destino));
        Assert.Equal("uno", File.ReadAllText(destino));
        Assert.Equal("", await s3.MoverObjetosEnS3Async(balde, "e/a.txt", balde, "p/a.txt"));
        Assert.Equal("", await s3.EliminarObjetosEnS3Async(balde, "e/b.txt"));
        Assert.Equal(new[] { "p/a.txt" }, Moto.Llaves(balde));
    }

    [Fact]
    public async Task S3AsyncDescargaDeLlaveInexistenteDevuelveElError()
    {
        string balde = Moto.Balde();
        string destino = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
        // When the key is missing, the async download returns S3's message and leaves no file at
        // the destination.
        Assert.StartsWith("The specified key does not exist", await new S3Async(Moto.Clave, Moto.Secreto).DescargarObjetoDeBaldeAsync(balde, "no/hay.txt", destino));
        Assert.False(File.Exists(destino));
    }

    [Fact]
    public void SqsPublicaLeeYElimina()
    {
        // Each Sqs instance is bound to one queue URL, given at construction.
        var sqs = new Sqs(Moto.Clave, Moto.Secreto, Moto.Cola());
        sqs.PublicarMensaje(new ModeloEventoS3 { s3Data = new S3Data { nombreBalde = "b", rutaObjeto = "x/y/z.pdf" } });
        sqs.PublicarMensaje(new ModeloEventoS3 { s3Data = new S3Data { nombreBalde = "b", rutaObjeto = "x/y/w.pdf" } });
        var leidos = sqs.LeerDatosSqsMensajes<ModeloEventoS3>();
        // SQS does not keep the order of messages, so both lists are sorted before they are
        // compared.
        Assert.Equal(new[] { "x/y/w.pdf", "x/y/z.pdf" }, leidos.Select(m => m.s3Data.rutaObjeto).OrderBy(r => r));
        // Recibo is the receipt handle that the delete calls need.
        Assert.All(leidos, m => Assert.NotNull(m.SqsData.Recibo));

        sqs.EliminarMensajeEnCola(leidos[0].SqsData.Recibo);
        // A batch delete takes (message id, receipt) pairs.
        sqs.EliminarMensajesEnLoteEnCola(new[] { (leidos[1].SqsData.IdMensaje, leidos[1].SqsData.Recibo) });
        Assert.Equal(0, Moto.Mensajes(sqs.QueueUrl));
    }

    [Fact]
    public async Task SqsAsyncPublicaLeeYEliminaEnLote()
    {
        var sqs = new Sqs(Moto.Clave, Moto.Secreto, Moto.Cola());
        await sqs.PublicarMensajeAsync(new ModeloEventoS3 { s3Data = new S3Data { rutaObjeto = "a/b/c.pdf" } });
        var leidos = await sqs.LeerDatosSqsMensajesAsync<ModeloEventoS3>();
        Assert.Equal("a/b/c.pdf", Assert.Single(leidos).s3Data.rutaObjeto);
        await sqs.EliminarMensajesEnLoteEnColaAsync(leidos.Select(m => (m.SqsData.IdMensaje, m.SqsData.Recibo)));
        Assert.Equal(0, Moto.Mensajes(sqs.QueueUrl));
    }

    [Fact]
    public void SqsSaltaCuerposInvalidosYFallaSinCola()
    {
        string cola = Moto.Cola();
        using (var cliente = new AmazonSQSClient(Moto.Clave, Moto.Secreto, RegionEndpoint.USEast1))
            cliente.SendMessage(cola, "{\"s3Data\":{\"tamanoObjeto\":5}}");
        Assert.Empty(new Sqs(Moto.Clave, Moto.Secreto, cola).LeerDatosSqsMensajes<ModeloEventoS3>());
        // A queue URL that moto does not know makes PublicarMensaje throw an AmazonSQSException
        // instead of returning error text.
        Assert.ThrowsAny<AmazonSQSException>(() => new Sqs(Moto.Clave, Moto.Secreto, Moto.Url + "/123456789012/no-existe").PublicarMensaje(new ModeloEventoS3()));
    }
}
