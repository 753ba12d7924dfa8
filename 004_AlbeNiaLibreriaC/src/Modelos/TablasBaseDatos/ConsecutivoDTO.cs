using System;
using Dapper.Contrib.Extensions;

namespace AlbeNia.LibreriaC.Modelos.TablasBaseDatos
{
    /// <summary>
    /// DTO Class for table [NombreBDLibreriaCentral].[dbo].[Consecutivo].
    /// </summary>
    [Table("Consecutivo")]
    public class ConsecutivoDTO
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
        /// Initializes a new instance of the <see cref="ConsecutivoDTO"/> class.
        /// </summary>
        /// <param name="id">consecutivo id.</param>
        /// <param name="value">consecutivo Value.</param>
        public ConsecutivoDTO(string id, string value)
        {
            // Id is an ExplicitKey, so Dapper.Contrib writes it exactly as given; a null key is
            // rejected here, before any database call can use it.
            Id = id ?? throw new ArgumentNullException(nameof(id));
            Value = value ?? throw new ArgumentNullException(nameof(value));
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ConsecutivoDTO"/> class.
        /// </summary>
        /// <param name="id">consecutivo id.</param>
        /// <param name="value">consecutivo Value.</param>
        public ConsecutivoDTO(string id, int value)
        {
            Id = id ?? throw new ArgumentNullException(nameof(id));
            // The counter is stored as text in the table, so an int such as 42 becomes "42".
            // Readers must parse Value back before incrementing it.
            Value = $"{value}" ?? throw new ArgumentNullException(nameof(value));
        }
    }
}
