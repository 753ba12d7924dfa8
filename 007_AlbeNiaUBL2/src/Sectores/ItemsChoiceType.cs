/*
 * Lists three element names a choice member may take; IncludeInSchema=false keeps it out of
 * generated schemas.
 */
using System;
using System.Xml.Serialization;

namespace AlbeNia.Ubl2.Sectores {
    [XmlType(Namespace="urn:oasis:names:specification:ubl:schema:xsd:Invoice-2", IncludeInSchema=false)]
    [Serializable()]
    public enum ItemsChoiceType {
        Interoperabilidad,
        Name,
        Value,
    }
}
