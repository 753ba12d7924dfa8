/*
 * Describes one individual payroll document as an object graph that XmlSerializer writes as the
 * root element NominaIndividual in the dian:gov:co:facturaelectronica:NominaIndividual namespace.
 * System.Text.Json can serialize the same object, skipping members marked JsonIgnore. The
 * attributes on each member decide its XML form. Element content comes from nested types in the
 * common.nomina.NominasIndividual namespace.
 */
using System;
using System.ComponentModel;
using System.Xml;
using System.Xml.Serialization;
using System.Text.Json.Serialization;

namespace AlbeNia.UBL2.maindoc
{
	[XmlType(AnonymousType = true, Namespace = "dian:gov:co:facturaelectronica:NominaIndividual")]
	[XmlRoot(Namespace = "dian:gov:co:facturaelectronica:NominaIndividual", IsNullable = false)]
	[DesignerCategory("code")]
	[Serializable()]
	public class NominaIndividual
	{
		[JsonIgnore]
		[XmlNamespaceDeclarations]
		public XmlSerializerNamespaces Xmlns
		{
			get
			{
				// A new set is built on every read, so the root always declares these five
				// prefixes; the empty setter drops whatever the serializer assigns while reading
				// XML.
				return new XmlSerializerNamespaces(new XmlQualifiedName[] {
					new XmlQualifiedName ("xs","http://www.w3.org/2001/XMLSchema-instance"),
					new XmlQualifiedName ("ds","http://www.w3.org/2000/09/xmldsig#"),
					new XmlQualifiedName ("ext","urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2"),
					new XmlQualifiedName ("xades","http://uri.etsi.org/01903/v1.3.2#"),
					new XmlQualifiedName ("xades141","http://uri.etsi.org/01903/v1.4.1#")});
			}
			set { }
		}
		
		[JsonIgnore]
		[XmlArray(Namespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2")]
		[XmlArrayItem("UBLExtension", IsNullable = false)]
		public AlbeNia.Ubl2.Ext.UBLExtensionType[] UBLExtensions { get; set; }



		/// <summary>
		/// Written as the schemaLocation attribute in the XML Schema instance namespace, which the
		/// xs prefix above is bound to, pairing the document namespace with its schema file name.
		/// </summary>
		[JsonIgnore]
		[XmlAttribute(AttributeName = "schemaLocation", Namespace = "http://www.w3.org/2001/XMLSchema-instance")]
		public string xsiSchemaLocation = "dian:gov:co:facturaelectronica:NominaIndividual NominaIndividualElectronicaXSD.xsd";

		/// <summary>
		/// Defaults to an empty string rather than null, so XmlSerializer still writes an empty
		/// SchemaLocation attribute with no namespace.
		/// </summary>
		[JsonIgnore]
		[XmlAttribute(AttributeName = "SchemaLocation")]
		public string SchemaLocation = string.Empty;

		public Novedad Novedad { get; set; }
		public AlbeNia.UBL2.common.nomina.NominasIndividual.Periodo Periodo { get; set; }
		public AlbeNia.UBL2.common.nomina.NominasIndividual.NumeroSecuenciaXML NumeroSecuenciaXML { get; set; }
		public AlbeNia.UBL2.common.nomina.NominasIndividual.LugarGeneracionXML LugarGeneracionXML { get; set; }
		public AlbeNia.UBL2.common.nomina.NominasIndividual.ProveedorXML ProveedorXML { get; set; }

		
		public string CodigoQR { get; set; }


		public AlbeNia.UBL2.common.nomina.NominasIndividual.InformacionGeneral InformacionGeneral { get; set; }


		/// <summary>
		/// Each note becomes its own Notas element, with no wrapper element around the array.
		/// </summary>
		[XmlElement("Notas")]
		public string[] Notas { get; set; }


		public AlbeNia.UBL2.common.nomina.NominasIndividual.Empleador Empleador { get; set; }
		public AlbeNia.UBL2.common.nomina.NominasIndividual.Trabajador Trabajador { get; set; }
		public AlbeNia.UBL2.common.nomina.NominasIndividual.Pago Pago { get; set; }
		
		[XmlElement("FechasPagos", IsNullable = false)]
		public AlbeNia.UBL2.common.nomina.NominasIndividual.FechasPagos FechasPagos { get; set; }

		public AlbeNia.UBL2.common.nomina.NominasIndividual.NominaDevengados Devengados { get; set; }
		public AlbeNia.UBL2.common.nomina.NominasIndividual.NominaDeducciones Deducciones { get; set; }
		public string Redondeo { get; set; }

		/// <summary>
		/// These totals are decimal value types, so they are always written, as 0 when never set.
		/// </summary>
		public decimal DevengadosTotal { get; set; }
		public decimal DeduccionesTotal { get; set; }
		public decimal ComprobanteTotal { get; set; }

		public AlbeNia.UBL2.DIAN.DataNomina DATA { get; set; }
	}
}
