using Dapper.Contrib.Extensions;

namespace AlbeNia.LibreriaC.Modelos.TablasBaseDatos
{
    /// <summary>
    /// DTO Class for table [NombreBDLibreriaCentral].[dbo].[Resoluciones].
    /// </summary>
    [Table("Resoluciones")]
    public class ResolucionesDTO
    {
        /// <summary>
        /// Gets or sets the ObligadoNit.
        /// </summary>
        [ExplicitKey]
        public string ObligadoNit { get; set; }

        /// <summary>
        /// Gets or sets the ResolucionNumero.
        /// </summary>
        [ExplicitKey]
        public string ResolucionNumero { get; set; }

        /// <summary>
        /// Gets or sets the ResolucionFechaInicio.
        /// </summary>
        public string ResolucionFechaInicio { get; set; }

        /// <summary>
        /// Gets or sets the ResolucionFechaFin.
        /// </summary>
        public string ResolucionFechaFin { get; set; }

        /// <summary>
        /// Gets or sets the ResolucionPrefijo.
        /// </summary>
        [ExplicitKey]
        public string ResolucionPrefijo { get; set; }

        /// <summary>
        /// Gets or sets the ResolucionDesde.
        /// </summary>
        public string ResolucionDesde { get; set; }

        /// <summary>
        /// Gets or sets the ResolucionHasta.
        /// </summary>
        public string ResolucionHasta { get; set; }

        public string ResolucionClaveTecnica { get; set; }
        public string ResolucionCertificado { get; set; }
        public string ResolucionCertificadoClave { get; set; }
        public string ResolucionPINSoftware { get; set; }
        public string ResolucionIdSoftware { get; set; }
        public string ResolucionCodigoPPP { get; set; }
        public string ResolucionSetId { get; set; }
    }
}
