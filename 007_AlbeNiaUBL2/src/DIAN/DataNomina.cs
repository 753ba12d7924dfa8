/*
 * Carries the same configuration values as DATAPartnership plus CorreoTrabajador, but marks most
 * of them JsonIgnore, so System.Text.Json writes and reads only ID, SetTestID and
 * CorreoTrabajador.
 */
using System.Text.Json.Serialization;

namespace AlbeNia.UBL2.DIAN
{
    public class DataNomina
    {
        public string ID { get; set; }

        /// <summary>
        /// JsonIgnore also means this and the other ignored values are not filled in when an object
        /// is read from JSON, so they must be set in code.
        /// </summary>
        [JsonIgnore]
        public string SoftwareProviderID { get; set; }

        [JsonIgnore]
        public string TechKey { get; set; }

        public string SetTestID { get; set; }

        [JsonIgnore]
        public string NombreConfiguracion { get; set; }

        [JsonIgnore]
        public string RutaPDFConfigurada { get; set; }

        [JsonIgnore]
        public string CertificadoFirma { get; set; }

        [JsonIgnore]
        public string CertificadoContrasena { get; set; }

        [JsonIgnore]
        public string IdSoftware { get; set; }

        [JsonIgnore]
        public string PINSoftware { get; set; }

        [JsonIgnore]
        public string ClaimedRole { get; set; }

        [JsonIgnore]
        public string CodigoPPP { get; set; }

        public string CorreoTrabajador { get; set; }
    }
}
