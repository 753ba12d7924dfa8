// Stands in for the NRA API (/nra/, Bearer token): the DIAN submission of invoices and payroll
// documents, their state query, the numbering ranges of a NIT and the ENR file upload. Routes of
// this partial piece of ServidorApiNRA (see ServidorApiNRA.cs):
//   POST nra/SendDian                                   body: the UBL invoice/credit/debit note XML in Base64
//   POST nra/SendDian/NominaIndividual[DeAjuste]        body: the payroll XML
//   GET  nra/SearchEstadosDIAN/{empresa}/{numero}/{tipo} the answer last given to that document
//   GET  nra/Resoluciones/{nit}                         the ranges registered with AgregarRango
//   POST nra/SendENR/{empresa}/{archivo}/{extension}    body: the file bytes
// Submissions answer RespuestaSendDian (StatusCode "200" when the XML carries number, issuer NIT and
// CUFE/CUNE, else "99" with the reasons; Uuid = CUFE/CUNE, TrackId = a GUID computed from it;
// Document = Base64 AttachedDocument holding the sent XML).
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Xml.Linq;

namespace ApiNRA
{
    public partial class ServidorApiNRA
    {
        private static readonly XNamespace cbc = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2";
        private static readonly XNamespace cac = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2";
        private readonly ConcurrentDictionary<string, Dictionary<string, object>> documentosDian = new ConcurrentDictionary<string, Dictionary<string, object>>(StringComparer.OrdinalIgnoreCase);
        private readonly ConcurrentDictionary<string, List<Dictionary<string, object>>> rangos = new ConcurrentDictionary<string, List<Dictionary<string, object>>>();

        private static readonly bool rutasNra =
            Registrar("POST", "nra/SendDian", (s, sol, m) => s.RecibirFactura(sol))
            && Registrar("POST", "nra/SendDian/(?<tipo>NominaIndividual|NominaIndividualDeAjuste)", (s, sol, m) => s.RecibirNomina(sol, m.Groups["tipo"].Value))
            && Registrar("GET", "nra/SearchEstadosDIAN/(?<empresa>[^/]+)/(?<numero>[^/]+)/(?<tipo>[^/]+)", (s, sol, m) => Ok(
                s.documentosDian.TryGetValue(m.Groups["empresa"].Value + "|" + m.Groups["numero"].Value, out var estado) ? estado
                : Respuesta("66", "TrackId no existe en los registros de la DIAN.", null, null, null, new[] { "TrackId no existe en los registros de la DIAN." })))
            && Registrar("GET", "nra/Resoluciones/(?<nit>[^/]+)", (s, sol, m) => Ok(s.rangos.TryGetValue(m.Groups["nit"].Value.Trim(), out var lista)
                ? new Dictionary<string, object> { ["OperationCode"] = "100", ["OperationDescription"] = "Acción completada OK.", ["NumberRangeResponse"] = lista.ToArray() }
                : new Dictionary<string, object> { ["OperationCode"] = "301", ["OperationDescription"] = "NIT " + m.Groups["nit"].Value + " sin rangos de numeración autorizados.", ["NumberRangeResponse"] = new object[0] }))
            && Registrar("POST", "nra/SendENR/(?<empresa>[^/]+)/(?<archivo>[^/]+)/(?<ext>[^/]+)", (s, sol, m) => sol.Bytes.Length == 0
                ? Tuple.Create(400, Json(new { Message = "Archivo vacío." }))
                : Ok(new { Identificador = m.Groups["empresa"].Value, Archivo = m.Groups["archivo"].Value + "." + m.Groups["ext"].Value, Estado = "Procesado Correctamente" }));

        /// <summary>Registers a numbering range that DIAN authorized for a NIT (what Resoluciones/{nit} answers).</summary>
        public void AgregarRango(string nit, string resolucion, string prefijo, long desde, long hasta, string validoDesde, string validoHasta, string claveTecnica)
        {
            rangos.GetOrAdd(nit, _ => new List<Dictionary<string, object>>()).Add(new Dictionary<string, object>
            {
                ["ResolutionNumber"] = resolucion, ["ResolutionDate"] = validoDesde, ["Prefix"] = prefijo, ["FromNumber"] = desde, ["ToNumber"] = hasta,
                ["ValidDateFrom"] = validoDesde, ["ValidDateTo"] = validoHasta, ["TechnicalKey"] = claveTecnica,
            });
        }

        private Tuple<int, string> RecibirFactura(Solicitud sol)
        {
            string xml;
            try { xml = Encoding.UTF8.GetString(Convert.FromBase64String(sol.Cuerpo.Trim())); }
            catch (FormatException) { return Ok(Respuesta("99", "Validación contiene errores en campos mandatorios.", null, null, null, new[] { "El contenido no está codificado en Base64." })); }
            return Ok(Validar(xml, raiz => new[] { "Invoice", "CreditNote", "DebitNote" }.Contains(raiz.Name.LocalName),
                raiz => (string)raiz.Element(cbc + "ID"),
                raiz => (string)raiz.Element(cac + "AccountingSupplierParty")?.Descendants(cbc + "CompanyID").FirstOrDefault(),
                raiz => (string)raiz.Element(cbc + "UUID")));
        }

        private Tuple<int, string> RecibirNomina(Solicitud sol, string tipo) =>
            Ok(Validar(sol.Cuerpo, raiz => raiz.Name.LocalName == tipo,
                raiz => Atributo(raiz, "NumeroSecuenciaXML", "Numero"),
                raiz => Atributo(raiz, "Empleador", "NIT"),
                raiz => Atributo(raiz, "InformacionGeneral", "CUNE")));

        private static string Atributo(XElement raiz, string elemento, string atributo) =>
            (string)raiz.Descendants().FirstOrDefault(e => e.Name.LocalName == elemento)?.Attribute(atributo);

        /// <summary>Checks the document and keeps the answer under "{nit}|{numero}" for SearchEstadosDIAN.</summary>
        private Dictionary<string, object> Validar(string xml, Func<XElement, bool> tipoValido, Func<XElement, string> numeroDe, Func<XElement, string> nitDe, Func<XElement, string> codigoDe)
        {
            XElement raiz;
            try { raiz = XDocument.Parse(xml.TrimStart('\uFEFF')).Root; }
            catch (Exception ex) { return Respuesta("99", "Validación contiene errores en campos mandatorios.", null, null, null, new[] { "XML mal formado: " + ex.Message }); }

            string numero = numeroDe(raiz), nit = nitDe(raiz), codigo = codigoDe(raiz);
            var errores = new List<string>();
            if (!tipoValido(raiz)) errores.Add("Tipo de documento " + raiz.Name.LocalName + " no corresponde al servicio.");
            if (string.IsNullOrWhiteSpace(numero)) errores.Add("Número del documento no informado.");
            if (string.IsNullOrWhiteSpace(nit)) errores.Add("NIT del emisor no informado.");
            // Only the presence of the CUFE/CUNE is checked here, so any non-blank value passes.
            // DIAN itself recomputes the code as a SHA-384 hash of the document's fields and
            // rejects a document whose code does not match.
            if (string.IsNullOrWhiteSpace(codigo)) errores.Add("Código único (CUFE/CUNE) no informado.");

            var respuesta = errores.Count > 0
                ? Respuesta("99", "Validación contiene errores en campos mandatorios.", codigo, numero, null, errores.ToArray())
                : Respuesta("200", "Procesado Correctamente.", codigo, numero, Adjunto(raiz, numero, nit, codigo, xml), new string[0]);
            if (!string.IsNullOrWhiteSpace(nit) && !string.IsNullOrWhiteSpace(numero))
                documentosDian[nit.Trim() + "|" + numero.Trim()] = respuesta;
            return respuesta;
        }

        private static Dictionary<string, object> Respuesta(string codigo, string descripcion, string uuid, string numero, string documento, string[] errores) => new Dictionary<string, object>
        {
            ["StatusCode"] = codigo, ["TrackId"] = uuid == null ? null : IdSeguimiento(uuid), ["Uuid"] = uuid,
            ["StatusMessage"] = codigo == "200" ? "El documento " + numero + " ha sido autorizado." : descripcion,
            ["StatusDescription"] = descripcion, ["Document"] = documento,
            ["ErrorMessage"] = errores?.Length > 0 ? string.Join(" ", errores) : null,
            ["ErrorReason"] = errores, ["Warnings"] = new string[0], ["Pdfdocument"] = null,
        };

        /// <summary>The track id of a submission: a GUID computed from its CUFE/CUNE.</summary>
        private static string IdSeguimiento(string codigo)
        {
            using (var md5 = System.Security.Cryptography.MD5.Create())
                return new Guid(md5.ComputeHash(Encoding.UTF8.GetBytes(codigo))).ToString();
        }

        /// <summary>The AttachedDocument DIAN returns: the validated XML with its CUFE/CUNE and the validation result, in Base64.</summary>
        private static string Adjunto(XElement raiz, string numero, string nit, string codigo, string xml)
        {
            XNamespace ad = "urn:oasis:names:specification:ubl:schema:xsd:AttachedDocument-2";
            var adjunto = new XElement(ad + "AttachedDocument",
                new XAttribute(XNamespace.Xmlns + "cbc", cbc), new XAttribute(XNamespace.Xmlns + "cac", cac),
                new XElement(cbc + "UBLVersionID", "UBL 2.1"),
                new XElement(cbc + "ID", numero),
                new XElement(cbc + "IssueDate", DateTime.Now.ToString("yyyy-MM-dd")),
                new XElement(cbc + "DocumentType", "Contenedor de Factura Electrónica"),
                new XElement(cbc + "ParentDocumentID", numero),
                new XElement(cac + "SenderParty", new XElement(cac + "PartyTaxScheme", new XElement(cbc + "CompanyID", nit))),
                new XElement(cac + "Attachment", new XElement(cac + "ExternalReference",
                    new XElement(cbc + "MimeCode", "text/xml"), new XElement(cbc + "EncodingCode", "UTF-8"), new XElement(cbc + "Description", new XCData(xml)))),
                new XElement(cac + "ParentDocumentLineReference", new XElement(cbc + "LineID", 1), new XElement(cac + "DocumentReference",
                    new XElement(cbc + "ID", numero), new XElement(cbc + "UUID", codigo), new XElement(cbc + "DocumentType", raiz.Name.LocalName),
                    new XElement(cac + "ResultOfVerification", new XElement(cbc + "ValidatorID", "Unidad Especial Dirección de Impuestos y Aduanas Nacionales"),
                        new XElement(cbc + "ValidationResultCode", "02"), new XElement(cbc + "ValidationDate", DateTime.Now.ToString("yyyy-MM-dd"))))));
            return Convert.ToBase64String(Encoding.UTF8.GetBytes(new XDeclaration("1.0", "utf-8", null) + adjunto.ToString(SaveOptions.DisableFormatting)));
        }
    }
}
