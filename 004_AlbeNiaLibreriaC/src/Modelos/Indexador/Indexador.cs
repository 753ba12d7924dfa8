/*
 * Request model with application, company and setting identifiers plus an array of rows.
 */
namespace AlbeNia.LibreriaC.Modelos.Indexador
{
    public class Indexador
    {
        public string ApplicationIdentifier { get; set; }
        public string CompanyIdentifier { get; set; }
        public string SettingNRA { get; set; }
        public Electronicdocumentrow[] ElectronicDocumentRows { get; set; }
    }
}
