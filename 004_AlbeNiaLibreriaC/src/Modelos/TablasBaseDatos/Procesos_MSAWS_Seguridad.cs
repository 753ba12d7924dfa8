using Dapper.Contrib.Extensions;

namespace AlbeNia.LibreriaC.Modelos.TablasBaseDatos
{
    /// <summary>
    /// DTO Class for table [NombreBDLibreriaCentral].[dbo].[Procesos_MSAWS_Seguridad].
    /// </summary>
    [Table("Procesos_MSAWS_Seguridad")]
    public class Procesos_MSAWS_Seguridad
    {
        /// <summary>
        /// Gets or sets the configuracion id de proceso.
        /// </summary>
        [Key]
        public int configuracionIdProceso { get; set; }

        /// <summary>
        /// Gets or sets the configuracion acces key.
        /// </summary>
        public string configuracionAccesKey { get; set; }

        /// <summary>
        /// Gets or sets the configuracion secret key.
        /// </summary>
        public string configuracionSecretKey { get; set; }
    }
}
