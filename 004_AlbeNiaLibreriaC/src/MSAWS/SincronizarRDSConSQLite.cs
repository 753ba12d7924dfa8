using System;
using System.IO;
using System.Data;
using Amazon;
using Amazon.S3;
using Amazon.S3.Model;
using System.Net.Http;
using System.Collections.Generic;
using Dapper;
using System.Linq;
using System.Collections;
using AlbeNia.Libreria;
using AlbeNia.BaseDatos;
using AlbeNia.LibreriaC.AWS;
using AlbeNia.LibreriaC.Modelos.Indexador;
using AlbeNia.LibreriaC.Utilidades;

namespace AlbeNia.LibreriaC.MSAWS
{
    public class SincronizarRDSConSQLite
    {
        private readonly string _accesKey;
        private readonly string _secretKey;
        private readonly string _queueUrl;
        private readonly bool _nombreUnico;
        private readonly Dictionary<string, Modelos.ObjetoConfiguracion> configuraciones;
        private readonly S3 OperacionesS3;
        private readonly bool _esParalelo;
        private readonly ProcesarEventos Eventos = new ProcesarEventos();
        private readonly GuardarEventos EventosGuardar;
        private readonly string DatosLeidosRutaLog = "";

        string cadenaConexionPruebas = GuardarEventosProcesamiento.CadenaConexionProcesamientoDllo;
        string cadenaConexionProduccion = GuardarEventosProcesamiento.CadenaConexionProcesamientoPrd;

        readonly CrearDirectorios CrearDirectorio = new CrearDirectorios();
        ExtraerMetaData ExtraerMetaData = new ExtraerMetaData();
        Indexador objIndexador = new Indexador();
        ConsumirRestAPINRW ConsumirRestAPINRW = new ConsumirRestAPINRW();
        Libreria.LeerArchivos LeerArchivo = new Libreria.LeerArchivos();
        EjecutarInsertSql EjecutarInsert = new EjecutarInsertSql();

        ArrayList RutasConfig;
        ArrayList Configuraciones;

        /// <summary>
        /// Throws FileNotFoundException when the config file is missing; any other failure is
        /// printed and rethrown.
        /// </summary>
        public SincronizarRDSConSQLite(string hRutasConfig)
        {
            if (!File.Exists(hRutasConfig))
                throw new FileNotFoundException($"No se econtro archivo: {nameof(hRutasConfig)} /En Ruta {hRutasConfig}");

            try
            {
                Configuraciones = Utilidades.LeerArchivos.LeerArchivoAArrayList(hRutasConfig);

                // Overwrites the connection text; element 1 of its '|' split is the connection
                // string, and a missing element passes null to OperacionesBaseDatos.
                cadenaConexionPruebas = GuardarEventosProcesamiento.CadenaConexionConfigPrd;
                var obase = new OperacionesBaseDatos(cadenaConexionPruebas.Split('|').ElementAtOrDefault(1));
                var secureData = obase.SelectUnico<LibreriaC.Modelos.TablasBaseDatos.Procesos_MSAWS_Seguridad>(
                                "SELECT configuracionIdProceso, configuracionAccesKey, configuracionSecretKey FROM AlbeNia_Configuracion.Procesos_MSAWS_Seguridad WHERE configuracionTipoServicio =@parametro1",
                                "S3", null, null);
                // With no credentials row the S3 client cannot be built, so construction stops.
                if (secureData == null)
                    throw new ArgumentNullException("Variable _accesKey y _secretKey No se pudieron recuperar de la BD");

                _accesKey = EncriptarSHA256.Decrypt(secureData.configuracionAccesKey, "<clave-desencriptado>");
                _secretKey = EncriptarSHA256.Decrypt(secureData.configuracionSecretKey, "<clave-desencriptado>");

                this.OperacionesS3 = new S3(_accesKey, _secretKey, RegionEndpoint.USEast1);
                this.Eventos = new ProcesarEventos();
                this.EventosGuardar = new GuardarEventos();

                DatosLeidosRutaLog = LeerArchivo.LeerArchivoString(RutaPrincipal.RutaConfigOConfigMSAWS + "RutaLog.ini");
            }
            catch (Exception ex)
            {

                Console.WriteLine(ex.Message);
                throw;
            }

        }

        /// <summary>
        /// DescargarInformacionResluciones catches its own errors and returns them as text, which
        /// this method does not inspect.
        /// </summary>
        public void IniciarProcesamientoSincronizacion()
        {
            try
            {
                string resp = DescargarInformacionResluciones();
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
                throw;
            }
        }

        private string DescargarInformacionResluciones()
        {
            string msj = "";
            try
            {
                string consulta = $"SELECT * FROM {Configuraciones[1].ToString().Split('|')[1]}.Resoluciones;";
                EjecutarSelectSql objS = new EjecutarSelectSql();
                bool msj2 = false;
                // Rows are read with the production string that the constructor set.
                DataSet ds = objS.SeleccionarSelect(consulta, cadenaConexionPruebas);

                // SeleccionarSelect puts its result in a table named "EjecucionSelect".
                foreach (DataRow row in ds.Tables["EjecucionSelect"].Rows)
                {
                    // The 15 columns are written in the same order as the value placeholders, each
                    // as a single-quoted literal.
                    string consulta2 = string.Format(@"INSERT INTO Resoluciones (
                             ObligadoNit,
                             ResolucionNumero,
                             ResolucionFechaInicio,
                             ResolucionFechaFin,
                             ResolucionPrefijo,
                             ResolucionDesde,
                             ResolucionHasta,
                             ResolucionClaveTecnica,
                             ResolucionCertificado,
                             ResolucionCertificadoClave,
                             ResolucionCertificadoVencimiento,
                             ResolucionPINSoftware,
                             ResolucionIdSoftware,
                             ResolucionCodigoPPP,
                             ResolucionSetId
                         )
                         VALUES (
                             '{0}',
                             '{1}',
                             '{2}',
                             '{3}',
                             '{4}',
                             '{5}',
                             '{6}',
                             '{7}',
                             '{8}',
                             '{9}',
                             '{10}',
                             '{11}',
                             '{12}',
                             '{13}',
                             '{14}'
                         );", EscaparValorSql(row["ObligadoNit"]), EscaparValorSql(row["ResolucionNumero"]), EscaparValorSql(row["ResolucionFechaInicio"]), EscaparValorSql(row["ResolucionFechaFin"]), EscaparValorSql(row["ResolucionPrefijo"]), EscaparValorSql(row["ResolucionDesde"]), EscaparValorSql(row["ResolucionHasta"]), EscaparValorSql(row["ResolucionClaveTecnica"]), EscaparValorSql(row["ResolucionCertificado"]), EscaparValorSql(row["ResolucionCertificadoClave"]), EscaparValorSql(row["ResolucionCertificadoVencimiento"]), EscaparValorSql(row["ResolucionPINSoftware"]), EscaparValorSql(row["ResolucionIdSoftware"]), EscaparValorSql(row["ResolucionCodigoPPP"]), EscaparValorSql(row["ResolucionSetId"]));

                    // Each row is a separate insert and msj is overwritten each time; an exception
                    // ends the loop, leaving the rows already inserted in place.
                    msj = EjecutarInsert.SeleccionarInsert(consulta2, string.Format(RutaPrincipal.CadenaConexionSQlite, Configuraciones[1].ToString().Split('|')[0]));
                }
            }
            catch (Exception ex)
            {
                msj = ex.Message;
            }

            return msj;
        }

        /// <summary>
        /// Doubles every apostrophe so the value fits inside a single-quoted literal, e.g. a'b
        /// becomes a''b; DBNull becomes an empty string.
        /// </summary>
        private static string EscaparValorSql(object valor)
        {
            return Convert.ToString(valor)?.Replace("'", "''");
        }


    }
}
