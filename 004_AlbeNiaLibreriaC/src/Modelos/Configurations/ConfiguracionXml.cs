namespace AlbeNia.LibreriaC.Modelos.Configurations
{
    /// <summary>
    /// Configuration.
    /// </summary>
    public class LocalConfigurations
    {
        /// <summary>
        /// Configuracion para agregar meta datos desde el xml del documento.
        /// </summary>
        public AgregarMetadaDesdeXmlConfiguration AgregarMetadaDesdeXml { get; set; }
    }

    /// <summary>
    /// Configuracion para agregar meta datos desde el xml del documento.
    /// </summary>
    public class AgregarMetadaDesdeXmlConfiguration
    {
        /// <summary>
        /// Gets or sets ruta en donde busca el ejecutable.
        /// </summary>
        public string RutaRaiz { get; set; }

        /// <summary>
        /// Gets or sets ruta en donde el aplicativo guarda el pdf.
        /// </summary>
        public string RutaDestino { get; set; }

        /// <summary>
        /// Gets or sets catalogo de metadatos.
        /// </summary>
        public string Metadatos { get; set; }

        /// <summary>
        /// Gets or sets titulo que agrega el metadato de los documentos.
        /// </summary>
        public string MetadatosTitulo { get; set; }

        /// <summary>
        /// Gets or sets autor que agrega el metadato de los documentos.
        /// </summary>
        public string MetadatosAutor { get; set; }

        /// <summary>
        /// Gets or sets año de inicio desde que implentaron la factura electronica.
        /// </summary>
        public int AñoInicio { get; set; }

        /// <summary>
        /// Gets or sets año de fin hasta que implentaron la factura electronica.
        /// </summary>
        public int AñoFin { get; set; }
    }
}
