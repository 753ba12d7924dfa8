/*
 * Immutable row of document state, CUFE, XML file name and dates, all as strings.
 */
using System;

namespace AlbeNia.LibreriaC.MSAWS.Modelos
{
    public class DocumentoBaseDeDatos
    {
        /// <summary>
        /// Leaves every property null, since they are getter-only and set nowhere else.
        /// </summary>
        public DocumentoBaseDeDatos() { }
        /// <summary>
        /// The first four arguments are required; the last four default to "".
        /// </summary>
        public DocumentoBaseDeDatos(string documentoEstadoDIAN,
            string documentoCUFE, string documentoEstadoSendGrid,
            string documentoEstadoDIANVerificacionFuncional,
            string documentoTipo = "",
            string documentoFecha = "",
            string documentoArchivoNombreXML = "",
            string documentoFechaRespuestaDIAN = "")
        {
            // Every argument, optional ones included, throws ArgumentNullException when an
            // explicit null is passed, so a constructed instance never holds null.
            this.documentoEstadoDIAN = documentoEstadoDIAN ?? throw new ArgumentNullException(nameof(documentoEstadoDIAN));
            this.documentoCUFE = documentoCUFE ?? throw new ArgumentNullException(nameof(documentoCUFE));
            this.documentoEstadoSendGrid = documentoEstadoSendGrid ?? throw new ArgumentNullException(nameof(documentoEstadoSendGrid));
            this.documentoEstadoDIANVerificacionFuncional = documentoEstadoDIANVerificacionFuncional ?? throw new ArgumentNullException(nameof(documentoEstadoDIANVerificacionFuncional));
            this.documentoTipo = documentoTipo ?? throw new ArgumentNullException(nameof(documentoTipo));
            this.documentoFecha = documentoFecha ?? throw new ArgumentNullException(nameof(documentoFecha));
            this.documentoArchivoNombreXML = documentoArchivoNombreXML ?? throw new ArgumentNullException(nameof(documentoArchivoNombreXML));
            this.documentoFechaRespuestaDIAN = documentoFechaRespuestaDIAN ?? throw new ArgumentNullException(nameof(documentoFechaRespuestaDIAN));
        }
        public string documentoEstadoDIAN { get;}
        public string documentoCUFE { get; }
        public string documentoEstadoSendGrid { get;}
        public string documentoEstadoDIANVerificacionFuncional { get;}
        public string documentoTipo { get; }
        public string documentoFecha { get;}
        public string documentoArchivoNombreXML { get;}
        public string documentoFechaRespuestaDIAN { get; }
    }
}
