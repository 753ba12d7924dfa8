using System;
using Dapper.Contrib.Extensions;

namespace AlbeNia.LibreriaC.Modelos.TablasBaseDatos
{
    /// <summary>
    /// DTO Class for table [NombreBDLibreriaCentral].[dbo].[NominaElectronicaDetalle].
    /// </summary>
    [Table("NominaElectronicaDetalle")]
    public class NominaElectronicaDetalle
    {
        /// <summary>
        /// Gets or sets the empresa identificador.
        /// </summary>
        [ExplicitKey]
        public string empresaIdentificador { get; set; }

        /// <summary>
        /// Gets or sets the documento numero.
        /// </summary>
        [ExplicitKey]
        public string documentoNumero { get; set; }

        /// <summary>
        /// Gets or sets the empresa nombre.
        /// </summary>
        public string empresaNombre { get; set; }

        /// <summary>
        /// Gets or sets the documento Fecha.
        /// </summary>
        public DateTime documentoFecha { get; set; }

        /// <summary>
        /// Gets or sets the documento estado.
        /// </summary>
        public int documentoEstado { get; set; }

        /// <summary>
        /// Gets or sets the cliente correo.
        /// </summary>
        public string clienteCorreo { get; set; }

        /// <summary>
        /// Gets or sets the cliente nombre.
        /// </summary>
        public string clienteNombre { get; set; }

        /// <summary>
        /// Gets or sets the cliente identificador.
        /// </summary>
        public string clienteIdentificador { get; set; }

        /// <summary>
        /// Gets or sets the documento tipo.
        /// </summary>
        [ExplicitKey]
        public string documentoTipo { get; set; }

        /// <summary>
        /// Gets or sets the ultimo acceso.
        /// </summary>
        public DateTime ultimoAcceso { get; set; }

        /// <summary>
        /// Gets or sets the documento cufe.
        /// </summary>
        public string documentoCUFE { get; set; }

        /// <summary>
        /// Gets or sets the ip peticion.
        /// </summary>
        public string ipPeticion { get; set; }

        /// <summary>
        /// Gets or sets the motivo rechazo
        /// </summary>
        public string motivoRechazo { get; set; }


        /// <summary>
        /// Gets or sets the estado delete.
        /// </summary>
        public int estadoDelete { get; set; }


        /// <summary>
        /// Gets or sets the documento qr.
        /// </summary>
        public string documentoQR { get; set; }

        /// <summary>
        /// Gets or sets the documento enviado DIAN.
        /// </summary>
        public string documentoEnviadoDIAN { get; set; }

        /// <summary>
        /// Gets or sets the documento nombre XML.
        /// </summary>
        public string documentoArchivoNombreXML { get; set; }

        /// <summary>
        /// Gets or sets the documento fecha ERP.
        /// </summary>
        public DateTime? documentoFechaERP { get; set; }

        /// <summary>
        /// Gets or sets the documento estado DIAN.
        /// </summary>
        public string documentoEstadoDIAN { get; set; }

        /// <summary>
        /// Gets or sets the documento parametros firma.
        /// </summary>
        public string documentoParametrosFirma { get; set; }

        /// <summary>
        /// Gets or sets the documento estado DIAN verificacion funcional.
        /// </summary>
        public string documentoEstadoDIANVerificacionFuncional { get; set; }

        /// <summary>
        /// Gets or sets the documento estado sendgrid.
        /// </summary>
        public string documentoEstadoSendGrid { get; set; }

        /// <summary>
        /// Gets or sets the parametros envio.
        /// </summary>
        public string documentoParametrosEnvio { get; set; }

        /// <summary>
        /// Gets or sets the parametros consulta.
        /// </summary>
        public string documentoParametrosConsulta { get; set; }

        /// <summary>
        /// Gets or sets the configuracion procesamiento.
        /// </summary>
        public string documentoConfiguracionProcesamiento { get; set; }

        /// <summary>
        /// Gets or sets the documento fecha envío DIAN.
        /// </summary>
        public DateTime documentoFechaEnvioDIAN { get; set; }

        /// <summary>
        /// Gets or sets the documento fecha respuesta DIAN.
        /// </summary>
        public DateTime documentoFechaRespuestaDIAN { get; set; }

        /// <summary>
        /// Gets or sets the documento respuesta applicacion DIAN.
        /// </summary>
        public string documentoAppResponseDIAN { get; set; }

        /// <summary>
        /// Gets or sets the documento ruta archivo procesado.
        /// </summary>
        public string documentoRutaArchivoProcesado { get; set; }

        /// <summary>
        /// Gets or sets the documento fecha generación DIAN.
        /// </summary>
        public DateTime? documentoFechaGeneracionDIAN { get; set; }

        /// <summary>
        /// Gets or sets the documento validacion datos.
        /// </summary>
        public string documentoValidacionDatos { get; set; }

        /// <summary>
        /// Gets or sets Identificador Nit de la Empresa que emitio la factura electronica : parte del Representante.
        /// </summary>
        public string empresaNitAsociado { get; set; }

        /// <summary>
        /// Gets or sets Prefijo de la Factura.
        /// </summary>
        public string documentoPrefijo { get; set; }
    }
}
