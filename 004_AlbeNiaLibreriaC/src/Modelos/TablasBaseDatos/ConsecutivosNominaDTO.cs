using System;
using Dapper.Contrib.Extensions;

namespace AlbeNia.LibreriaC.Modelos.TablasBaseDatos
{
    /// <summary>
    /// DTO Class for table [NombreBDLibreriaCentral].[dbo].[ConsecutivosNomina].
    /// </summary>
    [Table("ConsecutivosNomina")]
    public class ConsecutivosNominaDTO
    {
        /// <summary>
        /// Gets or sets the documentoConsecutivo.
        /// </summary>
        public int DocumentoConsecutivo { get; set; }

        /// <summary>
        /// Gets or sets the documentoNumero.
        /// </summary>
        public string DocumentoNumero { get; set; }

        /// <summary>
        /// Gets or sets the documentoFecha.
        /// </summary>
        public string DocumentoFecha { get; set; }

        /// <summary>
        /// Gets or sets the documentoNitObligado.
        /// </summary>
        [ExplicitKey]
        public string DocumentoNitObligado { get; set; }

        /// <summary>
        /// Gets or sets the documentoConsecutivoAsignado.
        /// </summary>
        [ExplicitKey]
        public string DocumentoConsecutivoAsignado { get; set; }

        /// <summary>
        /// Initializes a new instance of the <see cref="ConsecutivosNominaDTO"/> class.
        /// </summary>
        /// <param name="documentoNumero">documentoNumero.</param>
        /// <param name="documentoFecha">documentoFecha.</param>
        /// <param name="documentoNitObligado">documentoNitObligado.</param>
        /// <param name="documentoConsecutivoAsignado">documentoConsecutivoAsignado.</param>
        public ConsecutivosNominaDTO(string documentoNumero, string documentoFecha, string documentoNitObligado, string documentoConsecutivoAsignado)
        {
            // DocumentoConsecutivo stays 0 here. Being a plain column, that 0 is written by
            // Dapper.Contrib on insert or update unless it is set before the call.
            DocumentoNumero = documentoNumero ?? throw new ArgumentNullException(nameof(documentoNumero));
            DocumentoFecha = documentoFecha ?? throw new ArgumentNullException(nameof(documentoFecha));
            // The key is composite: NIT and assigned consecutive together, both ExplicitKey. Both
            // must be non-null to locate a row for Get, Update or Delete.
            DocumentoNitObligado = documentoNitObligado ?? throw new ArgumentNullException(nameof(documentoNitObligado));
            DocumentoConsecutivoAsignado = documentoConsecutivoAsignado ?? throw new ArgumentNullException(nameof(documentoConsecutivoAsignado));
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ConsecutivosNominaDTO"/> class.
        /// </summary>
        /// <param name="documentoConsecutivo">documentoConsecutivo.</param>
        /// <param name="documentoNumero">documentoNumero.</param>
        /// <param name="documentoFecha">documentoFecha.</param>
        /// <param name="documentoNitObligado">documentoNitObligado.</param>
        /// <param name="documentoConsecutivoAsignado">documentoConsecutivoAsignado.</param>
        public ConsecutivosNominaDTO(int documentoConsecutivo, string documentoNumero, string documentoFecha, string documentoNitObligado, string documentoConsecutivoAsignado)
        {
            // Use this overload when the stored consecutive is known. The null checks run in
            // argument order, so the exception names the first null argument.
            DocumentoConsecutivo = documentoConsecutivo;
            DocumentoNumero = documentoNumero ?? throw new ArgumentNullException(nameof(documentoNumero));
            DocumentoFecha = documentoFecha ?? throw new ArgumentNullException(nameof(documentoFecha));
            DocumentoNitObligado = documentoNitObligado ?? throw new ArgumentNullException(nameof(documentoNitObligado));
            DocumentoConsecutivoAsignado = documentoConsecutivoAsignado ?? throw new ArgumentNullException(nameof(documentoConsecutivoAsignado));
        }
    }
}
