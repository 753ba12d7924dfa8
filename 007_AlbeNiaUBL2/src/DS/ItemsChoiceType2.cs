using System;
using System.CodeDom.Compiler;
using System.Xml.Serialization;

namespace AlbeNia.Ubl2.DS {
    
    [Serializable()]
    [XmlType(Namespace="http://www.w3.org/2000/09/xmldsig#", IncludeInSchema=false)]
    [GeneratedCodeAttribute("ublxsd", "2.1.0.0")]
    public enum ItemsChoiceType2 {
        
        [XmlEnum("##any:")]
        Item,
        
        KeyName,
        
        KeyValue,
        
        MgmtData,
        
        PGPData,
        
        RetrievalMethod,
        
        SPKIData,
        
        X509Data,
    }
}
