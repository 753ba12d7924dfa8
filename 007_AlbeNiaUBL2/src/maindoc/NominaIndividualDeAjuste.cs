/*
 * Describes an adjustment payroll document that XmlSerializer writes as the root element
 * NominaIndividualDeAjuste in its own DIAN namespace. It declares the same five prefixes and
 * extension block as the individual payroll document. Its body carries a TipoNota string plus
 * replacement and deletion parts from the common.nomina.NominasDeAjuste namespace.
 */
using System;
using System.ComponentModel;
using System.Xml;
using System.Xml.Serialization;
using System.Text.Json.Serialization;

namespace AlbeNia.UBL2.maindoc
{
	[XmlType(AnonymousType = true, Namespace = "dian:gov:co:facturaelectronica:NominaIndividualDeAjuste")]
	[XmlRoot(Namespace = "dian:gov:co:facturaelectronica:NominaIndividualDeAjuste", IsNullable = false)]
	[DesignerCategory("code")]
	[Serializable()]
	public class NominaIndividualDeAjuste
	{
		[JsonIgnore]
		[XmlNamespaceDeclarations]
		public XmlSerializerNamespaces Xmlns
		{
			get
			{
				// Rebuilt on each read; the empty setter discards any namespaces assigned during
				// deserialization.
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

		[JsonIgnore]
		[XmlAttribute(AttributeName = "schemaLocation", Namespace = "http://www.w3.org/2001/XMLSchema-instance")]
		public string xsiSchemaLocation = "dian:gov:co:facturaelectronica:NominaIndividualDeAjuste NominaIndividualDeAjusteElectronicaXSD.xsd";

		[JsonIgnore]
		[XmlAttribute(AttributeName = "SchemaLocation")]
		public string SchemaLocation = string.Empty;

		public string TipoNota { get; set; }

		/// <summary>
		/// A null part is left out of the XML, so a document carries Reemplazar, Eliminar, both or
		/// neither, exactly as the caller sets them.
		/// </summary>
		public AlbeNia.UBL2.common.nomina.NominasDeAjuste.NominaReemplazar Reemplazar { get; set; }
		public AlbeNia.UBL2.common.nomina.NominasDeAjuste.NominaEliminar Eliminar { get; set; }


		public AlbeNia.UBL2.DIAN.DataNomina DATA { get; set; }
	}

}
