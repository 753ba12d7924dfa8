/*
 * Plain data holder for the result of a send operation: status fields, tracking identifiers,
 * document and PDF fields as strings, and arrays of error reasons and warnings, with no logic.
 */
namespace AlbeNia.LibreriaC.DIAN.Modelos
{
    public class RespuestaSendDian
    {
        public string StatusCode { get; set; }
        public string TrackId { get; set; }
        public string Uuid { get; set; }
        public string StatusMessage { get; set; }
        public string StatusDescription { get; set; }
        public string Document { get; set; }
        public string ErrorMessage { get; set; }
        public string[] ErrorReason { get; set; }
        public string[] Warnings { get; set; }
        public string Pdfdocument { get; set; }
    }
}
