using Dapper.Contrib.Extensions;
using System;

namespace AlbeNia.LibreriaC.Modelos.TablasBaseDatos
{
    /// <summary>
    /// DTO Class for table [NombreBDLibreriaCentral].[dbo].[FacturaElectronicaRecepcionDocumentos].
    /// </summary>
    [Table("FacturaElectronicaRecepcionDocumentos")]
    public class CorreoRecepcion
    {
        /// <summary>
        /// Gets or sets the empresa identificador.
        /// </summary>
        [ExplicitKey]
        public string EmpresaIdentificador { get; set; }

        /// <summary>
        /// Gets or sets the dirección de correo para recepción de documentos.
        /// </summary>
        public string DireccionCorreo { get; set; }

        /// <summary>
        /// Gets or sets the fecha de registro.
        /// </summary>
        public DateTime FechaRegistro { get; set; }
    }
}
