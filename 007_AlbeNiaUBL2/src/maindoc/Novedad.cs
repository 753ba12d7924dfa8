using System;
using System.ComponentModel;
using System.Xml.Serialization;

namespace AlbeNia.UBL2.maindoc
{
	/// <summary>
	/// Marks the document as a novelty of an earlier one; CUNENov names that document.
	/// </summary>
	[DesignerCategory("code")]
	[Serializable()]
	public class Novedad
	{
		[XmlAttribute]
		public string CUNENov { get; set; }

		[XmlText]
		public bool Value { get; set; }
	}
}
