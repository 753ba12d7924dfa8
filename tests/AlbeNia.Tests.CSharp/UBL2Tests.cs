/*
 * Round-trips UBL 2.1 documents and the payroll type through XmlSerializer. Each test builds an
 * object graph, serializes it to a string, checks element names, namespaces and attributes with
 * LINQ to XML, then deserializes the string and compares the values read back.
 */
using System.IO;
using System.Linq;
using System.Xml.Linq;
using System.Xml.Serialization;
using AlbeNia.Ubl2;
using AlbeNia.Ubl2.Cac;
using AlbeNia.Ubl2.Ext;
using AlbeNia.Ubl2.Udt;
using AlbeNia.UBL2.DIAN;
using AlbeNia.UBL2.maindoc;
using AlbeNia.UBL2.Sts.DIAN;
using AlbeNia.UBL2.common.nomina.NominasIndividual;
using Xunit;

namespace AlbeNia.Tests.CSharp;

public class UBL2Tests
{
    private const string Cbc = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2";
    private const string Cac = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2";

    /// <summary>
    /// Serializes to a string. StringWriter reports UTF-16, so the XML declaration says utf-16,
    /// which XElement.Parse and Leer accept from a string.
    /// </summary>
    private static string Escribir<T>(T documento)
    {
        var texto = new StringWriter();
        new XmlSerializer(typeof(T)).Serialize(texto, documento);
        return texto.ToString();
    }

    private static T Leer<T>(string xml) => (T)new XmlSerializer(typeof(T)).Deserialize(new StringReader(xml));

    [Fact]
    public void NominaIndividualSeEscribeYSeLee()
    {
        // CUNENov and Cantidad are checked as attributes, not elements; Pago is a decimal that
        // must survive the round trip as 10.5.
        var nomina = new NominaIndividual
        {
            Novedad = new Novedad { CUNENov = "cune0", Value = true },
            FechasPagos = new FechasPagos { FechaPago = new[] { "2021-01-31" } },
            Devengados = new NominaDevengados { HEDs = new DevengadosHEDs { HED = new[] { new HorasExtra { Cantidad = "2", Pago = 10.5m } } } },
            Deducciones = new NominaDeducciones { Salud = new DeduccionesSalud { Porcentaje = "4", Deduccion = "40" } },
        };
        string xml = Escribir(nomina);

        // Every payroll element, nested ones included, is expected in this single namespace.
        XNamespace ni = "dian:gov:co:facturaelectronica:NominaIndividual";
        XElement raiz = XElement.Parse(xml);
        Assert.Equal(ni + "NominaIndividual", raiz.Name);
        Assert.Equal("2", (string)raiz.Element(ni + "Devengados").Element(ni + "HEDs").Element(ni + "HED").Attribute("Cantidad"));

        NominaIndividual leida = Leer<NominaIndividual>(xml);
        Assert.Equal("cune0", leida.Novedad.CUNENov);
        Assert.Equal(10.5m, leida.Devengados.HEDs.HED[0].Pago);
        Assert.Equal("2021-01-31", leida.FechasPagos.FechaPago[0]);
        Assert.Equal("40", leida.Deducciones.Salud.Deduccion);
    }

    [Fact]
    public void FacturaUbl21SeEscribeYSeLee()
    {
        // Covers a DIAN extension, attributed identifiers, amounts and quantities; IssueTime must
        // come back as the literal text with its offset.
        var factura = new InvoiceType
        {
            UBLExtensions = new[] { new UBLExtensionType { ExtensionContent = new ExtensionContent { DianExtensions = new DianExtensions { QRCode = "qr" } } } },
            ID = "SETP990000002",
            UUID = new IdentifierType { Value = "abc123", schemeID = "2", schemeName = "CUFE-SHA384" },
            IssueDate = "2024-03-05",
            IssueTime = "10:15:30-05:00",
            LegalMonetaryTotal = new MonetaryTotalType { PayableAmount = new AmountType { currencyID = "COP", Value = 1190.5m } },
            InvoiceLine = new[] { new InvoiceLineType { ID = "1", InvoicedQuantity = new QuantityType { unitCode = "94", Value = 2 } } },
        };
        // Declares the sts prefix; QRCode is later searched for in this namespace.
        factura.Xmlns.Add("sts", "dian:gov:co:facturaelectronica:Structures-2-1");
        string xml = Escribir(factura);

        XNamespace inv = "urn:oasis:names:specification:ubl:schema:xsd:Invoice-2";
        XElement raiz = XElement.Parse(xml);
        Assert.Equal(inv + "Invoice", raiz.Name);
        XElement uuid = raiz.Element(XName.Get("UUID", Cbc));
        Assert.Equal("CUFE-SHA384", (string)uuid.Attribute("schemeName"));
        Assert.Equal("10:15:30-05:00", (string)raiz.Element(XName.Get("IssueTime", Cbc)));
        Assert.NotNull(raiz.Element(XName.Get("InvoiceLine", Cac)).Element(XName.Get("InvoicedQuantity", Cbc)));
        Assert.Equal("qr", raiz.Descendants(XName.Get("QRCode", "dian:gov:co:facturaelectronica:Structures-2-1")).Single().Value);

        InvoiceType leida = Leer<InvoiceType>(xml);
        // Reading the value needs an explicit conversion from IdentifierType to string.
        Assert.Equal("abc123", (string)leida.UUID);
        Assert.Equal("2", leida.UUID.schemeID);
        Assert.Equal(1190.5m, leida.LegalMonetaryTotal.PayableAmount.Value);
        Assert.Equal("COP", leida.LegalMonetaryTotal.PayableAmount.currencyID);
        Assert.Equal("94", leida.InvoiceLine[0].InvoicedQuantity.unitCode);
    }

    [Fact]
    public void NotaDebitoEscribeSusTotalesComoRequestedMonetaryTotal()
    {
        // The debit note's LegalMonetaryTotal property must serialize under the element name
        // RequestedMonetaryTotal.
        var nota = new DebitNoteType { LegalMonetaryTotal = new MonetaryTotalType { PayableAmount = new AmountType { currencyID = "COP", Value = 5 } } };

        XElement raiz = XElement.Parse(Escribir(nota));

        Assert.Equal(XName.Get("DebitNote", "urn:oasis:names:specification:ubl:schema:xsd:DebitNote-2"), raiz.Name);
        Assert.NotNull(raiz.Element(XName.Get("RequestedMonetaryTotal", Cac)));
        // Deserializes from raiz.ToString(), which carries no XML declaration, and still gets the
        // amount 5 back.
        Assert.Equal(5m, Leer<DebitNoteType>(raiz.ToString()).LegalMonetaryTotal.PayableAmount.Value);
    }
}
