using System;
using System.ComponentModel;

namespace AlbeNia.UBL2.DIAN
{
    /// <summary>
    /// Extra DATA block written after the UBL members: the UBL21 flag and the partnership
    /// settings the API needs to process the document.
    /// </summary>
    [Serializable()]
    [DesignerCategoryAttribute("code")]
    public class DATA
    {
        public string UBL21 { get; set; }

        public DATAPartnership Partnership { get; set; }
    }
}
