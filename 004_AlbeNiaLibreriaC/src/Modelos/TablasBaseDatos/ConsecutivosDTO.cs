using System;
using Dapper.Contrib.Extensions;

namespace AlbeNia.LibreriaC.Modelos.TablasBaseDatos
{
    /// <summary>
    /// DTO Class for table [NombreBDLibreriaCentral].[dbo].[Consecutivos].
    /// </summary>
    [Table("Consecutivos")]
    public class ConsecutivosDTO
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
        /// Initializes a new instance of the <see cref="ConsecutivosDTO"/> class.
        /// </summary>
        /// <param name="documentoNumero">documentoNumero.</param>
        /// <param name="documentoFecha">documentoFecha.</param>
        /// <param name="documentoNitObligado">documentoNitObligado.</param>
        /// <param name="documentoConsecutivoAsignado">documentoConsecutivoAsignado.</param>
        public ConsecutivosDTO(string documentoNumero, string documentoFecha, string documentoNitObligado, string documentoConsecutivoAsignado)
        {
            // This overload leaves DocumentoConsecutivo at its default of 0. It is not a key
            // column, so Dapper.Contrib still writes that 0 on insert or update.
            DocumentoNumero = documentoNumero ?? throw new ArgumentNullException(nameof(documentoNumero));
            DocumentoFecha = documentoFecha ?? throw new ArgumentNullException(nameof(documentoFecha));
            // The row key is the pair of NIT and assigned consecutive, both ExplicitKey. Both must
            // be set before Get, Update or Delete can find the row.
            DocumentoNitObligado = documentoNitObligado ?? throw new ArgumentNullException(nameof(documentoNitObligado));
            DocumentoConsecutivoAsignado = documentoConsecutivoAsignado ?? throw new ArgumentNullException(nameof(documentoConsecutivoAsignado));
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ConsecutivosDTO"/> class.
        /// </summary>
        /// <param name="documentoConsecutivo">documentoConsecutivo.</param>
        /// <param name="documentoNumero">documentoNumero.</param>
        /// <param name="documentoFecha">documentoFecha.</param>
        /// <param name="documentoNitObligado">documentoNitObligado.</param>
        /// <param name="documentoConsecutivoAsignado">documentoConsecutivoAsignado.</param>
        public ConsecutivosDTO(int documentoConsecutivo, string documentoNumero, string documentoFecha, string documentoNitObligado, string documentoConsecutivoAsignado)
        {
            // This overload carries an existing DocumentoConsecutivo, for rows already read or to
            // be updated. The checks below run in argument order, so the first null string is the
            // one reported.
            DocumentoConsecutivo = documentoConsecutivo;
            DocumentoNumero = documentoNumero ?? throw new ArgumentNullException(nameof(documentoNumero));
            DocumentoFecha = documentoFecha ?? throw new ArgumentNullException(nameof(documentoFecha));
            DocumentoNitObligado = documentoNitObligado ?? throw new ArgumentNullException(nameof(documentoNitObligado));
            DocumentoConsecutivoAsignado = documentoConsecutivoAsignado ?? throw new ArgumentNullException(nameof(documentoConsecutivoAsignado));
        }
    }
}
