using AlbeNia.LibreriaC.AWS.Modelos;
using System.Collections.Generic;

namespace AlbeNia.LibreriaC.Modelos.NrHalcon
{
    /// <summary>
    /// Estructura de datos para las notificacines por correo.
    /// </summary>
    public class DatosNotificacionesRadianDto : SqsMessageBase
    {
        /// <summary>
        /// Gets or sets numero del documento electronico.
        /// </summary>
        public string NumeroDocumento { get; set; }

        /// <summary>
        /// Gets or sets codigo del evento radian.
        /// </summary>
        public string CodigoEvento { get; set; }

        /// <summary>
        /// Gets or sets fecha de generacion del documento electronico.
        /// </summary>
        public string FechaGeneracion { get; set; }

        /// <summary>
        /// Gets or sets codigo unico de facturacion electronica service provider.
        /// </summary>
        public string CufeDocumento { get; set; }

        /// <summary>
        /// Gets or sets numeracion del documento relacionado con el documento electronico.
        /// </summary>
        public string NumeroDocumentoEvento { get; set; }

        /// <summary>
        /// Gets or sets identificador de la empresa emisora.
        /// </summary>
        public string IdEmpresa { get; set; }

        /// <summary>
        /// Gets or sets tipo de correo.
        /// </summary>
        public string TipoCorreo { get; set; }

        /// <summary>
        /// Gets or sets lista de correos.
        /// </summary>
        public List<string> DireccionCorreo { get; set; }

        /// <summary>
        /// Gets or sets nombre del ambiente.
        /// </summary>
        public string NombreAmbiente { get; set; }

        /// <summary>
        /// Gets or sets nombre de la empresa emisora.
        /// </summary>
        public string NombreEmpresa { get; set; }

        /// <summary>
        /// Gets or sets nombre del cliente.
        /// </summary>
        public string NombreCliente { get; set; }

        /// <summary>
        /// Gets or sets nit de la empresa emisora.
        /// </summary>
        public string EmpresaNit { get; set; }

        /// <summary>
        /// Gets or sets nit de la empresa creadora de los eventos.
        /// </summary>
        public string EmpresaNitRecepcion { get; set; }

        /// <summary>
        /// Gets or sets urls del bucket aws s3.
        /// </summary>
        public string[] UrlsDocumentosAWS { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether habilitar el comprimido.
        /// </summary>
        public bool EnableCompressed { get; set; }

        /// <summary>
        /// Gets or sets nombre del archivo compressed.
        /// </summary>
        public string NameFileCompressed { get; set; }
    }
}
