/*
 * Starts one background process by name. Main rejects an empty command line and points Serilog at
 * a JSON file under RutaPrincipal.RutaLog that rolls daily. It then passes the first argument as
 * the process name, and the rest as that process's configuration, to Ejecutar. Ejecutar maps the
 * name to a library class, builds it from positional configuration values and calls a start method
 * synchronously, blocking on the Task-returning ones with GetAwaiter().GetResult(). The logger is
 * set before Ejecutar runs and flushed after it, so events written while the process runs reach
 * the file.
 */
using System;
using System.Collections;
using System.IO;
using System.Linq;
using AlbeNia.Libreria;
using AlbeNia.LibreriaC.Email.Notificaciones;
using AlbeNia.LibreriaC.MSAWS;
using Serilog;

namespace AlbeNia.MSAWS;

/// <summary>
/// The background-process host: AlbeNia.MSAWS.exe &lt;Proceso&gt; &lt;config…&gt; creates that process class of
/// AlbeNia.LibreriaC with its configuration and runs its start method once.
/// </summary>
public static class Program
{
    /// <summary>
    /// Exit code 1 means a missing or unknown process name and 0 a process that returned normally;
    /// an exception thrown by the process leaves Main after the log is flushed.
    /// </summary>
    public static int Main(string[] args)
    {
        // This check comes before the logger is configured, so a bare call writes only the usage
        // text to stderr and creates no log file.
        if (args.Length == 0)
        {
            Console.Error.WriteLine("Uso: AlbeNia.MSAWS.exe <Proceso> <config…>");
            return 1;
        }

        // GuardarEventos writes each event as one JSON text through Serilog: one line a day-file.
        Log.Logger = new LoggerConfiguration()
            .WriteTo.File(Path.Combine(RutaPrincipal.RutaLog, "AlbeNia.MSAWS-.json"), outputTemplate: "{Message:lj}{NewLine}", rollingInterval: RollingInterval.Day)
            .CreateLogger();
        // The finally makes CloseAndFlush run even when the chosen process throws, so buffered
        // events are written before the program ends; the exception itself still propagates.
        try
        {
            // For "Clasificador cfg", proceso is "Clasificador" and c is ["cfg"]; with only a
            // name, c is empty.
            return Ejecutar(args[0], args.Skip(1).ToArray()) ? 0 : 1;
        }
        finally
        {
            // Serilog resets Log.Logger to a silent logger here, so nothing logged after this
            // point reaches the file.
            Log.CloseAndFlush();
        }
    }

    /// <summary>
    /// Returns false only when the name matches no case; every recognised case returns true once
    /// its start method comes back without throwing, whatever the process did inside.
    /// </summary>
    private static bool Ejecutar(string proceso, string[] c)
    {
        // ElementAtOrDefault turns a missing argument into null instead of an exception: with c =
        // ["cfg"], a(0) is "cfg" and a(1) is null, and that null goes to the constructor
        // unchanged.
        string a(int i) => c.ElementAtOrDefault(i);
        // The match is exact and case-sensitive, so "clasificador" falls through to the default
        // branch.
        switch (proceso)
        {
            // AWS
            case "ProcesamientoParaAws": new ProcesamientoParaAws(a(0)).IniciarProcesamientoSQS().GetAwaiter().GetResult(); break;
            case "ProcesamientoParaAwsApi": new ProcesamientoParaAwsApi(a(0)).IniciarProcesamientoAPI(); break;
            // This process and several others below take no configuration, so any extra arguments
            // are ignored.
            case "ProcesamientoParaAwsApiEnviarDatos": new ProcesamientoParaAwsApiEnviarDatos().IniciarProcesamiento(); break;
            case "AutomatizacionMensajeSQSAlSubirS3Cliente": new AutomatizacionMensajeSQSAlSubirS3Cliente(a(0)).IniciarProcesamiento(); break;
            case "ProcesarEnvioCorreoRadian": new ProcesarEnvioCorreoRadian().InicioProcesamiento(); break;
            case "SincronizarRDSConSQLite": new SincronizarRDSConSQLite(a(0)).IniciarProcesamientoSincronizacion(); break;
            case "NraProcesarLogs": new NraProcesarLogs(a(0)).IniciarProcesamiento(); break;

            // DIAN through the NRA API
            case "EnvioXML_DIAN_API": new EnvioXML_DIAN_API(a(0)).IniciarProcesamiento().GetAwaiter().GetResult(); break;
            // Same class as the previous case, but a different entry method, so both names share
            // one configuration format.
            case "EnvioXML_DIAN_APIConEstado": new EnvioXML_DIAN_API(a(0)).ProcesarDocumentosConEstado().GetAwaiter().GetResult(); break;
            case "EnvioXMLDianNominaApi": new EnvioXMLDianNominaApi(a(0)).IniciarProcesamiento().GetAwaiter().GetResult(); break;
            case "EnvioXMLDianNominaApiConEstado": new EnvioXMLDianNominaApi(a(0)).ProcesarDocumentosConEstado().GetAwaiter().GetResult(); break;
            case "MoverArchivosAPublicar": MoverArchivosAPublicar.MoverArchivosAAlbeNiaWebDesdeCarpeta(); break;
            // Two steps run in order: the NRA process query with the configuration first, then the
            // resolution query without it; if the first throws, the second never runs.
            case "ConsultarResolucionesDIAN": new ConsultarProcesoNRA().ConsultarProceso(a(0)); new ConsultarResolucionesDIAN().ConsultarResoluciones(); break;
            // The first configuration value goes both to the constructor and to the start method.
            case "AutomatizarConsultaResolucionesDian": new AutomatizarConsultaResolucionesDian(a(0), a(1)).IniciarProcesamiento(a(0)); break;
            case "ResolucionGenericaNominaElectronica": new ResolucionGenericaNominaElectronica(a(0), a(1)).IniciarProcesamiento(a(0)); break;
            case "OperacionRespuestaAPI": new OperacionRespuestaAPI(a(0)).IniciarProcesamiento().GetAwaiter().GetResult(); break;

            // Notices
            case "NotificacionDemoraProcesamientoDian": new NotificacionDemoraProcesamientoDian(a(0)).IniciarProcesamiento(); break;
            case "NotificacionResolucionesAVencer": new NotificacionResolucionesAVencer(a(0), a(1)).IniciarProcesamiento(); break;
            case "NotificacionSaltoConsecutivo": new NotificacionSaltoConsecutivo(a(0)).IniciarProcesamiento(); break;
            case "ProcesarEnvioCorreoFevpExitosos": new ProcesarEnvioCorreoFevpExitosos(a(0)).InicioEnvioCorreosExitosos(); break;
            case "FevpNotificacionRechazados": new FevpNotificacionRechazados(a(0), a(1)).MandarNotificacion(); break;
            case "SendNevpEmailsProcess": new SendNevpEmailsProcess(a(0)).StartSendEmail().GetAwaiter().GetResult(); break;
            case "MirelorEnvioCorreoFacturaConRemision": new MirelorEnvioCorreoFacturaConRemision(a(0), a(1)).IniciarProcesoRemisionYXml(); break;
            // Shares its class and constructor arguments with the previous case and differs only
            // in the method called.
            case "MirelorEnvioCorreoRemision": new MirelorEnvioCorreoFacturaConRemision(a(0), a(1)).IniciarProcesoRemision(); break;

            // Checks and reports
            case "ValidarArchivosProcesadosFevp": new ValidarArchivosProcesadosFevp().IniciarProcesamiento(a(0)); break;
            case "ValidarArchivosProcesadosFevpMapeo": new ValidarArchivosProcesadosFevp().IniciarProcesamientoMapeo(a(0)); break;
            case "ValidarArchivosProcesadosNomina": new ValidarArchivosProcesadosNomina(a(0)).IniciarProcesamiento(); break;
            case "ValidarArchivosPublicadosNrw": new ValidarArchivosPublicadosNrw().IniciarProcesamiento(); break;
            case "RegistrarEstadosEnTablaDocumentoEstado": new RegistrarEstadosEnTablaDocumentoEstado().IniciarProcesamiento(); break;
            case "ValidarConsecutivosProcesados": new ValidarConsecutivosProcesados().IniciarProcesamiento(a(0)); break;
            case "ReporteDocumentosElectronicos": new ReporteDocumentosElectronicos().IniciarProcesamiento(a(0)); break;
            case "ReporteNominaDocumentosRecibidos": new ReporteNominaDocumentosRecibidos().IniciarProcesamiento(); break;
            case "PoblarEsquemas": new PoblarEsquemas().IniciarProcesamiento(a(0)); break;

            // DMS web services
            case "OperacionesWSDMS": new OperacionesWSDMS(a(0)).IniciarProcesamiento(); break;
            case "OperacionesWSDMSWeldeTro": new OperacionesWSDMSWeldeTro(a(0)).IniciarProcesamiento(); break;
            case "OperacionesWSDMSCalrifen": new OperacionesWSDMSCalrifen(a(0)).IniciarProcesamiento(); break;
            case "OperacionesWSDMSIxreraDS": new OperacionesWSDMSIxreraDS(a(0)).IniciarProcesamiento(); break;
            case "OperacionesWSElroVan": new OperacionesWSElroVan(a(0)).IniciarProcesamiento(); break;
            case "OperacionesWSDMSIxreraNomina": new OperacionesWSDMSIxreraNomina(a(0)).IniciarProcesamiento(); break;

            // Files and tools
            case "Clasificador": new Clasificador(a(0)).IniciarProceso(); break;
            // Clasificador serves three names below, each calling a different method on a fresh
            // instance.
            case "ClasificadorNilo": new Clasificador(a(0)).IniciarProcesoNilo(); break;
            case "RegistroDeResoluciones": new Clasificador(a(0)).RegistroDeResoluciones(); break;
            // Two separate instances are built from the same arguments, payroll first, then
            // invoices; an exception in the payroll run skips the invoice run.
            case "AsignadorNitAsociado": new AsignadorNitAsociado(a(0), a(1)).IniciarProcesoNomina(); new AsignadorNitAsociado(a(0), a(1)).IniciarProcesoFactura(); break;
            case "Segregador": new Segregador(a(0)).IniciarProceso(); break;
            case "BalanceadorArchivos": new BalanceadorArchivos(a(0)).IniciarProcesamiento(); break;
            // This process receives the whole configuration array, wrapped in an ArrayList, rather
            // than single positional values.
            case "WappCopiar": new WappCopiar().BuscarArchivosParaCopiar(new ArrayList(c)); break;
            // The value returned by the start method is printed to stdout for the caller to read;
            // the two AgregarMetadaDesdeXml cases do the same.
            case "EjecutarProcesosConPrioridad": Console.WriteLine(new EjecutarProcesosConPrioridad().IniciarProcesamiento()); break;
            case "GenerarArchivosTXT": new GenerarArchivosTXT().IniciarProceso(); break;
            case "ModificarDatos18": new ModificarDatos18().IniciarProcesamiento(a(0)); break;
            case "PuertosAbiertos": new PuertosAbiertos().IniciarProceo(); break;
            case "EncriptarCAKySKAWS": new EncriptarCAKySKAWS().IniciarProcesamiento(); break;
            case "AgregarMetadaDesdeXml": Console.WriteLine(new AgregarMetadaDesdeXml().IniciarProcesamiento(a(0))); break;
            case "AgregarMetadaDesdeXml2242": Console.WriteLine(new AgregarMetadaDesdeXml().IniciarProcesamiento2242(a(0))); break;

            // An unknown name is reported only on stderr, not in the Serilog file, and makes Main
            // return 1.
            default:
                Console.Error.WriteLine("Proceso desconocido: " + proceso);
                return false;
        }
        return true;
    }
}
