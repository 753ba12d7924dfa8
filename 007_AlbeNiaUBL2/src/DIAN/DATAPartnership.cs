/*
 * Holds one configuration record as plain string properties with no serializer attributes, so a
 * serializer reads and writes every property; unlike DataNomina, none of these values is hidden
 * from JSON.
 */
namespace AlbeNia.UBL2.DIAN
{
    public class DATAPartnership
    {
        public string ID { get; set; }
        public string SoftwareProviderID { get; set; }
        public string TechKey { get; set; }
        public string SetTestID { get; set; }
        public string NombreConfiguracion { get; set; }
        public string RutaPDFConfigurada { get; set; }
        public string CertificadoFirma { get; set; }
        public string CertificadoContrasena { get; set; }
        public string IdSoftware { get; set; }
        public string PINSoftware { get; set; }
        public string ClaimedRole { get; set; }
        public string CodigoPPP { get; set; }
    }
}
