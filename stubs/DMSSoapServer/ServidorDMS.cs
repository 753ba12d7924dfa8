// Stands in for the remote DMS SOAP services (http://tempuri.org/ "DMS Service Facturacion
// Version 2.1" and "DMS Service Nomina Electronica Version 1.0") that the clients of
// AlbeNia.WebServices call. A local ServiceHost (basic HTTP, 127.0.0.1) answers from a data folder:
//   <datos>/<nit>/*.xml                         documents (root <Documento xmlns="http://tempuri.org/">) GetDocumentos returns
//   <datos>/Estados/<Id|Consecutivo>.xml        the last state SetDocumento was sent for a document
//   <datos>/Adjuntos/<Id>/*                     attachments GetAdjuntos returns
//   <datos>/Nomina/<nit>/<año>-<mes>-<tipo>.xml payroll XML GetDocumentosXmlV8 returns as text (mes two digits)
// The operations are read from the SOAP body, so one address serves every contract of 008.
using System;
using System.IO;
using System.Linq;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.Threading;
using System.Xml.Linq;

namespace DMSSoapServer
{
    /// <summary>
    /// One ServidorDMS instance is the service object and takes concurrent calls, and Start must
    /// run before any request arrives. Procesar reads the first element of each SOAP body and picks
    /// the operation by that element's local name. It reads the parameters as child elements in the
    /// tempuri.org namespace and wraps the result in operationResponse and operationResult
    /// elements. An unknown operation ends in a FaultException.
    /// </summary>
    [ServiceContract(Namespace = "http://tempuri.org/")]
    public interface IServicioDMS
    {
        [OperationContract(Action = "*", ReplyAction = "*")]
        Message Procesar(Message solicitud);
    }

    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, ConcurrencyMode = ConcurrencyMode.Multiple, AddressFilterMode = AddressFilterMode.Any, IncludeExceptionDetailInFaults = true)]
    public class ServidorDMS : IServicioDMS
    {
        private static readonly XNamespace tns = "http://tempuri.org/";
        private static readonly XNamespace xsi = "http://www.w3.org/2001/XMLSchema-instance";
        private static readonly XNamespace xsd = "http://www.w3.org/2001/XMLSchema";
        private ServiceHost host;
        private string carpetaDatos;

        public string Direccion { get; private set; }

        public static void Main(string[] args)
        {
            if (args.Length < 2) { Console.WriteLine("uso: DMSSoapServer.exe <puerto> <carpetaDatos>"); return; }
            ServidorDMS servidor = new ServidorDMS();
            servidor.Start(int.Parse(args[0]), args[1]);
            Console.WriteLine(servidor.Direccion);
            Thread.Sleep(Timeout.Infinite);
        }

        public void Start(int puerto, string carpeta)
        {
            carpetaDatos = carpeta;
            Direccion = $"http://127.0.0.1:{puerto}/DMSService.asmx";
            host = new ServiceHost(this);
            host.AddServiceEndpoint(typeof(IServicioDMS), new BasicHttpBinding { MaxReceivedMessageSize = int.MaxValue }, Direccion);
            host.Open();
        }

        public void Stop() => host?.Close();

        public Message Procesar(Message solicitud)
        {
            XElement cuerpo;
            using (var lector = solicitud.GetReaderAtBodyContents()) { lector.MoveToContent(); cuerpo = (XElement)XNode.ReadFrom(lector); }
            string operacion = cuerpo.Name.LocalName;
            string Valor(string nombre) => (string)cuerpo.Element(tns + nombre);
            object resultado;
            switch (operacion)
            {
                case "GetDocumentos":
                    string carpetaNit = Path.Combine(carpetaDatos, Valor("nit") ?? "");
                    resultado = Directory.Exists(carpetaNit)
                        ? Directory.GetFiles(carpetaNit, "*.xml").OrderBy(a => a).Select(a => XElement.Load(a)).ToArray()
                        : new XElement[0];
                    break;
                case "SetDocumento":
                    string clave = Valor("Id") ?? Valor("Consecutivo");
                    Directory.CreateDirectory(Path.Combine(carpetaDatos, "Estados"));
                    cuerpo.Save(Path.Combine(carpetaDatos, "Estados", clave + ".xml"));
                    resultado = $"Documento {clave} actualizado al estado {Valor("IdEstado")}";
                    break;
                case "GetAdjuntos":
                    string carpetaAdjuntos = Path.Combine(carpetaDatos, "Adjuntos", Valor("Id"));
                    string[] archivos = Directory.Exists(carpetaAdjuntos) ? Directory.GetFiles(carpetaAdjuntos).OrderBy(a => a).ToArray() : new string[0];
                    resultado = new object[] {
                        new XElement(tns + "Adjuntos", archivos.Select(a => new XElement(tns + "Adjunto",
                            new XElement(tns + "IdDocumento", Valor("Id")),
                            new XElement(tns + "AdjuntoNombre", Path.GetFileNameWithoutExtension(a)),
                            new XElement(tns + "AdjuntoExtension", Path.GetExtension(a).TrimStart('.')),
                            new XElement(tns + "AdjuntoContenido", Convert.ToBase64String(File.ReadAllBytes(a)))))),
                        new XElement(tns + "Resultado", archivos.Length > 0 ? "OK" : $"Documento {Valor("Id")} sin adjuntos") };
                    break;
                case "GetDocumentosXmlV8":
                    string archivoNomina = Path.Combine(carpetaDatos, "Nomina", Valor("Id_Nit"), $"{Valor("ano")}-{int.Parse(Valor("mes")):00}-{Valor("tipo")}.xml");
                    resultado = new object[] { new XAttribute(XNamespace.Xmlns + "xsi", xsi), new XAttribute(XNamespace.Xmlns + "xsd", xsd),
                        new XAttribute(xsi + "type", "xsd:string"), File.Exists(archivoNomina) ? File.ReadAllText(archivoNomina) : "" };
                    break;
                default:
                    throw new FaultException($"Operacion {operacion} no soportada");
            }
            XElement respuesta = new XElement(tns + (operacion + "Response"), new XElement(tns + (operacion + "Result"), resultado));
            return Message.CreateMessage(solicitud.Version, "http://tempuri.org/" + operacion + "Response", respuesta.CreateReader());
        }
    }
}
