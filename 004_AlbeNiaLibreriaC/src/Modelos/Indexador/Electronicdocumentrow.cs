/*
 * Plain data holders for one indexed electronic document row and the files tied to it, with no
 * validation or defaults.
 */
namespace AlbeNia.LibreriaC.Modelos.Indexador
{
    public class Electronicdocumentrow
    {
        public string RowIdentifier { get; set; }
        public string DocumentType { get; set; }
        public string DocumentNumber { get; set; }
        public string DocumentDate { get; set; }
        public string CustomerMail { get; set; }
        public string CustomerName { get; set; }
        public string DocumentTacitApprovalDate { get; set; }
        public string DocumentMetadata { get; set; }
        /// <summary>
        /// An array, so one row can hold several sets, each with PDF, XML and Anexo strings.
        /// </summary>
        public Documentourl[] DocumentoURLS { get; set; }
    }

    public class Documentourl
    {
        public string PDF { get; set; }
        public string XML { get; set; }
        public string Anexo { get; set; }
    }
}
