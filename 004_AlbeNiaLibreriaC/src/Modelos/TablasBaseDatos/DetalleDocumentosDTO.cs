using Dapper.Contrib.Extensions;

namespace AlbeNia.LibreriaC.Modelos.TablasBaseDatos
{
    /// <summary>
    /// DTO Class for table [NombreBDLibreriaCentral].[dbo].[DetalleDocumentos].
    /// </summary>
    [Table("DetalleDocumentos")]
    public class DetalleDocumentosDTO
    {
        /// <summary>
        /// Gets or sets the consecutivoProcesamiento variable.
        /// </summary>
        [ExplicitKey]
        public string consecutivoProcesamiento { get; set; }

        /// <summary>
        /// Gets or sets the tipoProcesamiento variable.
        /// </summary>
        public string tipoProcesamiento { get; set; }

        /// <summary>
        /// Gets or sets the configuracion variable.
        /// </summary>
        public string configuracion { get; set; }

        /// <summary>
        /// Gets or sets the fecha variable.
        /// </summary>
        public string fecha { get; set; }

        /// <summary>
        /// Gets or sets the archivoZIP variable.
        /// </summary>
        public string archivoZIP { get; set; }

        /// <summary>
        /// Gets or sets the archivoAProcesar variable.
        /// </summary>
        public string archivoAProcesar { get; set; }

        /// <summary>
        /// Gets or sets the archivoProcesado variable.
        /// </summary>
        public string archivoProcesado { get; set; }

        /// <summary>
        /// Gets or sets the numeroDocumento variable.
        /// </summary>
        public string numeroDocumento { get; set; }

        /// <summary>
        /// Gets or sets the ciclo variable.
        /// </summary>
        public string ciclo { get; set; }

        /// <summary>
        /// Gets or sets the fechaInicio variable.
        /// </summary>
        public string fechaInicio { get; set; }

        /// <summary>
        /// Gets or sets the fechaProcesamiento variable.
        /// </summary>
        public string fechaProcesamiento { get; set; }

        /// <summary>
        /// Gets or sets the fechaFin variable.
        /// </summary>
        public string fechaFin { get; set; }

        /// <summary>
        /// Gets or sets the equipo variable.
        /// </summary>
        public string equipo { get; set; }

        /// <summary>
        /// Gets or sets the tamanoArchivo variable.
        /// </summary>
        public int tamanoArchivo { get; set; }

        /// <summary>
        /// Gets or sets the mensajeError variable.
        /// </summary>
        public string mensajeError { get; set; }

        /// <summary>
        /// Gets or sets the rutaProcesado variable.
        /// </summary>
        public string rutaProcesado { get; set; }

        /// <summary>
        /// Gets or sets the rutaLog variable.
        /// </summary>
        public string rutaLog { get; set; }

        /// <summary>
        /// Gets or sets the rutaS3 variable.
        /// </summary>
        public string rutaS3 { get; set; }

        /// <summary>
        /// Gets or sets the email variable.
        /// </summary>
        public string email { get; set; }

        /// <summary>
        /// Gets or sets the nombreCliente variable.
        /// </summary>
        public string nombreCliente { get; set; }

        /// <summary>
        /// Gets or sets the nit variable.
        /// </summary>
        public string nit { get; set; }
    }
}
