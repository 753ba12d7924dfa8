using System;
using Dapper.Contrib.Extensions;

namespace AlbeNia.LibreriaC.Modelos.TablasBaseDatos
{
    /// <summary>
    /// DTO Class for table [NombreBDLibreriaCentral].[dbo].[ConsecutivoNomina].
    /// </summary>
    [Table("ConsecutivoNomina")]
    public class ConsecutivoNominaDTO
    {
        /// <summary>
        /// Gets or sets the Id of the consecutivo variable.
        /// </summary>
        [ExplicitKey]
        public string Id { get; set; }

        /// <summary>
        /// Gets or sets the consecutivo variable.
        /// </summary>
        public string Value { get; set; }

        /// <summary>
        /// Initializes a new instance of the <see cref="ConsecutivoNominaDTO"/> class.
        /// </summary>
        /// <param name="id">consecutivo id.</param>
        /// <param name="value">consecutivo Value.</param>
        public ConsecutivoNominaDTO(string id, string value)
        {
            // Id is an ExplicitKey and Dapper.Contrib uses it unchanged as the row key, so null is
            // refused up front.
            Id = id ?? throw new ArgumentNullException(nameof(id));
            Value = value ?? throw new ArgumentNullException(nameof(value));
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ConsecutivoNominaDTO"/> class.
        /// </summary>
        /// <param name="id">consecutivo id.</param>
        /// <param name="value">consecutivo Value.</param>
        public ConsecutivoNominaDTO(string id, int value)
        {
            // Numeric counters are stored as text, so 7 becomes "7". Any caller that increments
            // must parse Value first and write the new text back.
            Id = id ?? throw new ArgumentNullException(nameof(id));
            Value = $"{value}" ?? throw new ArgumentNullException(nameof(value));
        }
    }
}
