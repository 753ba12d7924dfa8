' Builds, once per process, the file paths, connection strings, event labels and shared global
' values that the rest of the program reads, all as writable Public fields of a module.
' BuscarRutaInstalacion resolves the installation root first. It starts from the startup folder
' with several project bin\Debug folders mapped onto one, and an entry in
' ConfiguracionGeneral.json can override it. Almost every other path is that root concatenated
' with a fixed relative part. AmbienteEjecucion then fills RutaDirectoriosDebug, GenerarRutaLog
' picks the log folder from an optional .ini, and LeerArchivoConfig reads the timer interval with
' a fallback of 7000. Field initializers run top to bottom on first access to the module, so a
' field must be declared after every field it concatenates, and this module never recomputes a
' value when its source field is later reassigned.
Imports System.IO
Imports System.Text.Json
Imports System.Windows.Forms
Imports Newtonsoft.Json
''' <summary>
''' Every member is shared; the first access to any member runs all initializers below in
''' declaration order, including the file reads in BuscarRutaInstalacion, GenerarRutaLog and
''' LeerArchivoConfig.
''' </summary>
Public Module RutaPrincipal

    ''' <summary>
    ''' Executable names joined to the installation root in RutaAlbeniaServicio and the paths that
    ''' follow it.
    ''' </summary>
    Public NombreAlbeNia As String = "AlbeNiaAdaptador.exe"
    Public NumbreAlbeNiaSRV As String = "AlbeNiaAdaptadorSRV.exe"
    Public NombreAlbeNiaCerebro As String = "AlbeNiaAdaptadorSRVC.exe"
    ''' <summary>
    ''' The service paths near the end of the module are built from these names once during
    ''' initialization, so reassigning a name afterwards leaves those paths unchanged.
    ''' </summary>
    Public NombreAlbeNiaMSAWS As String = "AlbeNia.MSAWS.exe"

#Region "rutas debug"
    ''' <summary>
    ''' Starts empty and is overwritten as a side effect of AmbienteEjecucion when RutaDebug is
    ''' initialized. It must stay declared above that line, or its own initializer would run later
    ''' and reset the value to "".
    ''' </summary>
    Public RutaDirectoriosDebug As String = ""

#Region "rutas instalacion"
    ''' <summary>
    ''' Root for nearly every path below. It must be initialized before them, because a field that
    ''' reads it earlier sees Nothing and concatenates to a bare fragment such as
    ''' "\Config\Procesos.db".
    ''' </summary>
    Public RutaInstalacion As String = BuscarRutaInstalacion()
    ''' <summary>
    ''' AmbienteEjecucion returns "Debug" on every path, so the real effect of this line is on
    ''' RutaDirectoriosDebug; the RutaPrincipalSA line right after then copies that value.
    ''' </summary>
    Public RutaDebug As String = AmbienteEjecucion()
#End Region
    'rutas principales
    Public RutaPrincipalSA As String = RutaDirectoriosDebug

    'Rutas Base de Datos
    Public CadenaConexion As String = "Provider=Microsoft.SQLSERVER.CE.OLEDB.4.0;Data Source="
    ''' <summary>
    ''' Appended directly after the .sdf file name in the relative paths below, so the Data Source
    ''' value ends at the first semicolon of this text.
    ''' </summary>
    Public CadenaPW As String = ";SSCE:Database Password=<CLAVE_BD_SDF4>;"
    ''' <summary>
    ''' Version 3.5 variant with the same shape: provider text, then a path, then CadenaPW3.
    ''' </summary>
    Public CadenaConexion3 As String = "Provider=Microsoft.SQLSERVER.CE.OLEDB.3.5;Data Source="
    Public CadenaPW3 As String = ";SSCE:Database Password=<CLAVE_BD_SDF3>;"
    ''' <summary>
    ''' Read once at initialization from the profile of the user running the process, so a service
    ''' account and an interactive user get different folders.
    ''' </summary>
    Public RutaUsuario As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
    ''' <summary>
    ''' Per-user folder, independent of RutaInstalacion; the ImpresoraTS, RegistroPDFCreator and
    ''' ConfiguracionEspecial files further down live here.
    ''' </summary>
    Public RutaUsuarioAlbeNia As String = RutaUsuario & "\AlbeNia"
    ''' <summary>
    ''' No trailing separator, unlike some configO folder fields later, so callers must add one
    ''' before a file name.
    ''' </summary>
    Public RutaConfig As String = RutaInstalacion & "\Config"
    'Sql Compact Versión 4.0
    Public RutaConfiguracionProcesos As String = "\Config\Procesos.sdf" & CadenaPW
    ''' <summary>
    ''' Connection string equals provider text, then installation root, then the relative .sdf path
    ''' carrying the password. Example: root "C:\AlbeNia\NRA\Adaptador" gives "...Data
    ''' Source=C:\AlbeNia\NRA\Adaptador\Config\Procesos.sdf;SSCE:...".
    ''' </summary>
    Public ConexionProcesos As String = CadenaConexion & RutaInstalacion & RutaConfiguracionProcesos
    ''' <summary>
    ''' RutaInstalacion and this relative path are concatenated in ConexionProcesosAu on the next
    ''' line, so the path must keep its leading backslash.
    ''' </summary>
    Public RutaConfiguracionProcesosAux As String = "\Config\ProcesosAux.sdf" & CadenaPW
    Public ConexionProcesosAu As String = CadenaConexion & RutaInstalacion & RutaConfiguracionProcesosAux
    ''' <summary>
    ''' Relative only; ConexionImpresiones in the NET Instalar region combines it with the provider
    ''' and the root.
    ''' </summary>
    Public RutaConfiguracionImpresiones As String = "\Config\Impresion.sdf" & CadenaPW

    'Bases de datos SQlite
    Public CadenaConexionSQlite As String = "SQlite|Data Source={0};Version=3;cache=shared;Password=<CLAVE_BD_SQLITE>;" & ""

    'Eventos
    Public RutaConfiguracionEventosSQlite As String = "\Config\Eventos.db"
    ''' <summary>
    ''' {0} receives the absolute file path. Example: root "C:\AlbeNia\NRA\Adaptador" gives Data
    ''' Source "C:\AlbeNia\NRA\Adaptador\Config\Eventos.db".
    ''' </summary>
    Public ConexionEventosSQlite As String = String.Format(CadenaConexionSQlite, RutaInstalacion & RutaConfiguracionEventosSQlite)
    'Procesos
    Public RutaConfiguracionProcesosSQlite As String = "\Config\Procesos.db"
    ''' <summary>
    ''' Same pattern as ConexionEventosSQlite. The path field must come first, because a path
    ''' declared below its Format call would still be Nothing, leaving Data Source as the bare root.
    ''' </summary>
    Public ConexionProcesosSQlite As String = String.Format(CadenaConexionSQlite, RutaInstalacion & RutaConfiguracionProcesosSQlite)
    'ProcesosAux
    Public RutaConfiguracionProcesosAuxSQlite As String = "\Config\ProcesosAux.db"
    ''' <summary>
    ''' Each SQLite database gets its own formatted string, so adding one needs both a relative path
    ''' field and a Format line, in that order.
    ''' </summary>
    Public ConexionProcesosAuxSQlite As String = String.Format(CadenaConexionSQlite, RutaInstalacion & RutaConfiguracionProcesosAuxSQlite)
    'Usuarios
    Public RutaConfiguracionUsuariosSQlite As String = "\Config\Usuarios.db"
    ''' <summary>
    ''' Example: root "D:\A" gives Data Source "D:\A\Config\Usuarios.db" with the same Version,
    ''' cache and Password parts as the other .db strings.
    ''' </summary>
    Public ConexionUsuariosSQlite As String = String.Format(CadenaConexionSQlite, RutaInstalacion & RutaConfiguracionUsuariosSQlite)
    'Duplicados
    Public RutaConfiguracionDuplicadosSQlite As String = "\Config\Duplicados.db"
    ''' <summary>
    ''' Built exactly like the entries above: the root plus "\Config\Duplicados.db" placed into the
    ''' {0} slot of CadenaConexionSQlite.
    ''' </summary>
    Public ConexionDuplicadosSQlite As String = String.Format(CadenaConexionSQlite, RutaInstalacion & RutaConfiguracionDuplicadosSQlite)

    'Impresiones
    Public RutaConfiguracionImpresionSQlite As String = "\Config\Impresion.db"
    ''' <summary>
    ''' Points at Impresion.db, a different file from the Impresion.sdf used by the SQL Compact
    ''' string ConexionImpresiones.
    ''' </summary>
    Public ConexionImpresionSQlite As String = String.Format(CadenaConexionSQlite, RutaInstalacion & RutaConfiguracionImpresionSQlite)

    ''' <summary>
    ''' Parametros_FEVP has no matching entry in the version-3 block below.
    ''' </summary>
    Public RutaConfiguracionParametrosFEVPSQlite As String = "\Config\Parametros_FEVP.db"
    ''' <summary>
    ''' Same Format call as the other .db connection strings, so it inherits the shared-cache and
    ''' password settings.
    ''' </summary>
    Public ConexionParametrosFEVPSQlite As String = String.Format(CadenaConexionSQlite, RutaInstalacion & RutaConfiguracionParametrosFEVPSQlite)

    ''' <summary>
    ''' {0} is a String.Format slot placed after VACUUM; in SQLite syntax that position takes an
    ''' optional schema name.
    ''' </summary>
    Public SenteciaSQliteVacuum As String = "VACUUM {0}"

    'Bases de datos SQlite versión 3
    Public CadenaConexionSQlite3 As String = "SQlite|Data Source={0};Version=3;" & ""

    'Eventos
    Public RutaConfiguracionEventosSQlite3 As String = "\Config\Eventos"
    ''' <summary>
    ''' The version-3 strings carry neither Password nor cache=shared and point at names without an
    ''' extension. Example: root "D:\A" gives Data Source "D:\A\Config\Eventos", a different file
    ''' from "D:\A\Config\Eventos.db".
    ''' </summary>
    Public ConexionEventosSQlite3 As String = String.Format(CadenaConexionSQlite3, RutaInstalacion & RutaConfiguracionEventosSQlite3)
    'Procesos
    Public RutaConfiguracionProcesosSQlite3 As String = "\Config\Procesos"
    ''' <summary>
    ''' Version-3 counterpart of ConexionProcesosSQlite, built from "\Config\Procesos" with no
    ''' extension and no password.
    ''' </summary>
    Public ConexionProcesosSQlite3 As String = String.Format(CadenaConexionSQlite3, RutaInstalacion & RutaConfiguracionProcesosSQlite3)
    'ProcesosAux
    Public RutaConfiguracionProcesosAuxSQlite3 As String = "\Config\ProcesosAux"
    ''' <summary>
    ''' Built the same way as the other version-3 strings, from "\Config\ProcesosAux".
    ''' </summary>
    Public ConexionProcesosAuxSQlite3 As String = String.Format(CadenaConexionSQlite3, RutaInstalacion & RutaConfiguracionProcesosAuxSQlite3)
    'Usuarios
    Public RutaConfiguracionUsuariosSQlite3 As String = "\Config\Usuarios"
    ''' <summary>
    ''' Same version-3 format, built from "\Config\Usuarios".
    ''' </summary>
    Public ConexionUsuariosSQlite3 As String = String.Format(CadenaConexionSQlite3, RutaInstalacion & RutaConfiguracionUsuariosSQlite3)
    'Duplicados
    Public RutaConfiguracionDuplicadosSQlite3 As String = "\Config\Duplicados"
    ''' <summary>
    ''' Same version-3 format, built from "\Config\Duplicados".
    ''' </summary>
    Public ConexionDuplicadosSQlite3 As String = String.Format(CadenaConexionSQlite3, RutaInstalacion & RutaConfiguracionDuplicadosSQlite3)

    'Impresiones
    Public RutaConfiguracionImpresionSQlite3 As String = "\Config\Impresion"
    ''' <summary>
    ''' Same version-3 format, built from "\Config\Impresion".
    ''' </summary>
    Public ConexionImpresionSQlite3 As String = String.Format(CadenaConexionSQlite3, RutaInstalacion & RutaConfiguracionImpresionSQlite3)

    ''' <summary>
    ''' Same text as SenteciaSQliteVacuum, so either field formats to the same statement.
    ''' </summary>
    Public SenteciaSQliteVacuum3 As String = "VACUUM {0}"
#End Region
#Region "Configuraciones Generales"

    ''' <summary>
    ''' These use "ConfigO" while most fields use "configO"; Windows file systems are
    ''' case-insensitive by default, so both spellings resolve to the same folder there.
    ''' </summary>
    Public RutaConfiguracionFacturacionSybeno As String = RutaInstalacion & "\ConfigO\Mensajes\RutaFacturacionSybeNo.ini"
    Public RutaConfiguracionFacturacionLorriDex As String = RutaInstalacion & "\ConfigO\Mensajes\FacturacionLorriDex.ini"
    ''' <summary>
    ''' Has no extension, so callers add one or treat it as a folder.
    ''' </summary>
    Public RutaConfiguracionFacturacionLorriDexBaseDatos As String = RutaInstalacion & "\Config\FacturacionLorriDex"

#End Region

#Region "configuraciones objetos NET Instalar"

    ''' <summary>
    ''' Joins the 4.0 provider text, the root and the relative Impresion.sdf path with its password
    ''' segment.
    ''' </summary>
    Public ConexionImpresiones As String = CadenaConexion & RutaInstalacion & RutaConfiguracionImpresiones 'Sql Compact Versión 4.0 + Password
    Public RutaConfigOImpresoraPredeterminar As String = RutaInstalacion & "\ConfigO\Impresion\ImpresoraPredeterminar.ini"
    ''' <summary>
    ''' The win32 and win64 copies differ only in folder; nothing in this module chooses between
    ''' them, and SistemaOperativo64 starts as False.
    ''' </summary>
    Public RutaConfigOInstalarServicio32 As String = RutaInstalacion & "\configO\InstalarServicio\win32\nssm.exe"
    ''' <summary>
    ''' 64-bit counterpart of RutaConfigOInstalarServicio32, under configO\InstalarServicio\win64.
    ''' </summary>
    Public RutaConfigOInstalarServicio64 As String = RutaInstalacion & "\configO\InstalarServicio\win64\nssm.exe"

#End Region

#Region "Configuraciones objetos NET Mensajes"

    ''' <summary>
    ''' Like every configO file path here, this is only a name; nothing in this module checks that
    ''' the file exists.
    ''' </summary>
    Public RutaConfigOMensajesContador As String = RutaInstalacion & "\configO\Mensajes\ContadorDirectorios.ini"
    Public RutaConfigORallevioArchivoDirecciones As String = RutaInstalacion & "\configO\Mensajes\RallevioArchivoDirecciones.ini"
    Public RutaConfigOVelsavoClientes As String = RutaInstalacion & "\configO\Mensajes\MensajesVelsavoClientes.ini"
    ''' <summary>
    ''' No trailing separator, while RutaConfigOMensajesTelnevex on the next line points at the same
    ''' folder and ends with one, so callers appending a file name must pick the matching field.
    ''' </summary>
    Public RutaConfigOMensajes As String = RutaInstalacion & "\configO\Mensajes"
    ''' <summary>
    ''' Already ends with a backslash, so a file name can be appended directly.
    ''' </summary>
    Public RutaConfigOMensajesTelnevex As String = RutaInstalacion & "\configO\Mensajes\"
    ''' <summary>
    ''' Another file in the same configO\Mensajes folder, built from the root like the rest.
    ''' </summary>
    Public RutaConfigOMensajesTelnevexDirectorio As String = RutaInstalacion & "\configO\Mensajes\DirectorioTelnevex.ini"
    'Garvitix
    Public RutaConfigOTelnevexGarvitixFactura As String = RutaInstalacion & "\configO\Mensajes\TelnevexGarvitixFactura.ini"

    ''' <summary>
    ''' Root-relative counterpart of RutaConfigOMensajesRalmeVioFijo two lines below.
    ''' </summary>
    Public RutaConfigOMensajesRalmeVio As String = RutaInstalacion & "\configO\Mensajes\MensajesRalmeVio.ini"
    Public RutaConfigOMensajesRalmeVioPrefijos As String = RutaInstalacion & "\configO\Mensajes\MensajesRalmeVioPrefijos.ini"
    ''' <summary>
    ''' Absolute path that ignores RutaInstalacion, so it names the same file whatever root
    ''' BuscarRutaInstalacion resolves.
    ''' </summary>
    Public RutaConfigOMensajesRalmeVioFijo As String = "C:\AlbeNia\NRA\Adaptador\configO\Mensajes\MensajesRalmeVio.ini"
    Public RutaConfigOMensajesRalmeVioTransportadora As String = RutaInstalacion & "\configO\Mensajes\MensajesRalmeVioTransportadora.ini"
    Public RutaConfigOMensajesRalmeVioCausaEstado As String = RutaInstalacion & "\configO\Mensajes\MensajesRalmeVioCausaEstado.ini"
    Public RutaConfigOMensajesRalmeVioEmpacador As String = RutaInstalacion & "\configO\Mensajes\MensajesRalmeVioEmpacador.ini"
    Public RutaConfigOMensajesRalmeVioObservacionesLogistica As String = RutaInstalacion & "\configO\Mensajes\MensajesRalmeVioObservacionesLogistica.ini"
    Public RutaConfigOMensajesRalmeVioPrefijoPedido As String = RutaInstalacion & "\configO\Mensajes\MensajesRalmeVioPrefijoPedido.ini"

    ''' <summary>
    ''' Same construction as the other Mensajes files: root plus "\configO\Mensajes\" plus the file
    ''' name.
    ''' </summary>
    Public RutaConfigOMensajesIxteRo As String = RutaInstalacion & "\configO\Mensajes\MensajesIxtero.ini"


    ''' <summary>
    ''' Root plus configO\Mensajes, like the fields around it.
    ''' </summary>
    Public RutaConfigOMensajesEldevioResolucion As String = RutaInstalacion & "\configO\Mensajes\MensajesEldevioResolucion.ini"
    Public RutaConfigOMensajesFacturas As String = RutaInstalacion & "\configO\Mensajes\MensajesFacturas.ini"


    ''' <summary>
    ''' The ResolucionSelviria and ResolucionBiologicos files sit beside MensajesSelviria in the
    ''' same folder.
    ''' </summary>
    Public RutaConfigOMensajesresolucionSelviria As String = RutaInstalacion & "\configO\Mensajes\ResolucionSelviria.ini"
    Public RutaConfigOMensajesresolucionBiologicos As String = RutaInstalacion & "\configO\Mensajes\ResolucionBiologicos.ini"
    Public RutaConfigOMensajeSelviria As String = RutaInstalacion & "\configO\Mensajes\MensajesSelviria.ini"

    Public RutaConfigOMensajeTalnozoFactura As String = RutaInstalacion & "\configO\Mensajes\TalnozoFactura.ini"
    Public RutaConfigOMensajeBelriLioCheque As String = RutaInstalacion & "\configO\Mensajes\BelriLioCheque.ini"

    Public RutaConfigOMensajeFenmedorQuitarEspacios As String = RutaInstalacion & "\configO\Mensajes\MensajesFenmedor.ini"
    Public RutaConfigOMensajeFenmedorAgregarEspacios As String = RutaInstalacion & "\configO\Mensajes\MensajesFenmedorAgregar.ini"
    Public RutaConfigOMensajeBrideniaCiudades As String = RutaInstalacion & "\configO\Mensajes\BrideniaCiudades.ini"

    Public RutaConfigOMensajeSelviriaNoMostrarEstado As String = RutaInstalacion & "\configO\Mensajes\MensajesSelviriaNoMostrarEstado.ini"

    Public RutaConfigOMensajeColasEnvioCorreo As String = RutaInstalacion & "\configO\Mensajes\ColasEnvioCorreo.ini"
    ''' <summary>
    ''' Lives under configO\ScriptSiesa rather than configO\Mensajes.
    ''' </summary>
    Public RutaConfigOScriptSentencia0 As String = RutaInstalacion & "\configO\ScriptSiesa\Sentencia0.ini"


    ''' <summary>
    ''' The four Selviria certificate files below share the ScriptSiesa\Selviria subfolder.
    ''' </summary>
    Public RutaConfigOScriptSiesaSelviria As String = RutaInstalacion & "\configO\ScriptSiesa\Selviria\CertificadoSelviria.ini"
    Public RutaConfigOScriptOrdenFechaSelviria As String = RutaInstalacion & "\configO\ScriptSiesa\Selviria\CertificadoSelviriaOrdenFecha.ini"
    Public RutaConfigOScriptSiesaExcelSelviria As String = RutaInstalacion & "\configO\ScriptSiesa\Selviria\CertificadoSelviriaExcel.ini"
    Public RutaConfigOScriptSiesaExcelSelviria2 As String = RutaInstalacion & "\configO\ScriptSiesa\Selviria\CertificadoSelviriaExcel2.ini"

    ''' <summary>
    ''' Stored under the ScriptSiesa\ObriNix subfolder.
    ''' </summary>
    Public RutaConfigOScriptSiesaGaltaVik As String = RutaInstalacion & "\configO\ScriptSiesa\ObriNix\ConsultaGaltaVik.ini"

    Public RutaConfigOMensajesTrafico As String = RutaInstalacion & "\configO\Mensajes\Trafico.ini"
    Public RutaConfigOMensajesAuxiliar As String = RutaInstalacion & "\configO\Mensajes\Auxiliar.ini"

    Public RutaConfigOServicio As String = RutaInstalacion & "\configO\Servicios\Servicios.ini"
    ''' <summary>
    ''' Read during initialization by LeerArchivoConfig to set Intervalo, so it must stay declared
    ''' above that field.
    ''' </summary>
    Public RutaConfigOTimer As String = RutaInstalacion & "\configO\Timer\Timer.ini"
    Public RutaConfigOConsola As String = RutaInstalacion & "\configO\Timer\Consola.ini"
    Public RutaConfigOTimerMensajes As String = RutaInstalacion & "\configO\Timer\TimerMensajes.ini"
    Public RutaConfigOMultitarea As String = RutaInstalacion & "\configO\Timer\Multitarea.ini"

    ''' <summary>
    ''' Same Timer folder as Timer.ini, Consola.ini and Multitarea.ini.
    ''' </summary>
    Public RutaConfigOMultitareaMs As String = RutaInstalacion & "\configO\Timer\MultitareaMs.ini"
    Public RutaConfigOTimerFramework As String = RutaInstalacion & "\configO\Timer\CopiaFrameworkAdaptador.ini"

    ''' <summary>
    ''' An .html file, unlike the .ini files around it.
    ''' </summary>
    Public RutaConfigOBodyEmail As String = RutaInstalacion & "\configO\Email\CuerpoCorreo.html"

    ''' <summary>
    ''' Ends with a backslash; GenerarRutaLog reads RutaLogProcesamiento.ini from this folder
    ''' through Path.Combine, which accepts the trailing separator.
    ''' </summary>
    Public RutaConfigOConfigMSAWS As String = RutaInstalacion & "\configO\MSAWS\"
    ''' <summary>
    ''' Folder path ending with a separator, so file names can be appended directly.
    ''' </summary>
    Public RutaConfigOFacturaElectronicaVPCertificados As String = RutaInstalacion & "\configO\FacturaElectronica\VP\Certificados\"
    ''' <summary>
    ''' Points to an executable under Complementos\Librerias rather than a configuration file.
    ''' </summary>
    Public RutaComplementosFirmadorFEVP As String = RutaInstalacion & "\Complementos\Librerias\AlbeNia.FirmaDigitalVP.exe"
    Public RutaConfigONaturaReporte As String = RutaInstalacion & "\configO\Mensajes\NaturaReporte.ini"

    Public RutaConfigOReporteAuditoria As String = RutaInstalacion & "\configO\Mensajes\AuditoriaFE.ini"


    ''' <summary>
    ''' Must stay below RutaConfigOConfigMSAWS. If moved above it, GenerarRutaLog would pass Nothing
    ''' to Path.Combine, which throws ArgumentNullException, and the module's initialization would
    ''' fail.
    ''' </summary>
    Public RutaLog As String = GenerarRutaLog()
    ''' <summary>
    ''' Follows whichever folder GenerarRutaLog chose. Example: a custom "E:\Logs" gives
    ''' "E:\Logs\Temp".
    ''' </summary>
    Public RutaLogTemp As String = RutaLog & "\Temp"

    ''' <summary>
    ''' Uses the folder written in configO\MSAWS\RutaLogProcesamiento.ini when that file exists and
    ''' holds non-blank text; otherwise returns root\Log. Exceptions from File.Exists or ReadAllText
    ''' are not caught here, so they would surface from the module's initialization.
    ''' </summary>
    Private Function GenerarRutaLog() As String
        Dim rutaArchivoConfig As String = Path.Combine(RutaConfigOConfigMSAWS, "RutaLogProcesamiento.ini")
        If File.Exists(rutaArchivoConfig) Then
            ' The text is returned as read, without trimming; a trailing line break in the file
            ' stays part of the returned path.
            Dim rutaLogPersonalizada As String = File.ReadAllText(rutaArchivoConfig)
            If Not String.IsNullOrWhiteSpace(rutaLogPersonalizada) Then
                Try
                    ' Tries to create the custom folder; any failure is swallowed and the custom
                    ' path is still returned.
                    If Not Directory.Exists(rutaLogPersonalizada) Then
                        Directory.CreateDirectory(rutaLogPersonalizada)
                    End If
                Catch ex As Exception
                End Try

                Return rutaLogPersonalizada
            End If
        End If

        ' Default when the .ini is absent or blank. Example: root "D:\A" gives "D:\A\Log".
        Return Path.Combine(RutaInstalacion, "Log")
    End Function

    ''' <summary>
    ''' Ends with a separator, while RutaConfigOBodyEmail names a file inside this same folder.
    ''' </summary>
    Public RutaConfigOEmail As String = RutaInstalacion & "\configO\Email\"
    ''' <summary>
    ''' Plain version; the next field is the variant used when characters are replaced.
    ''' </summary>
    Public RutaConfigOQuitarCaracteres As String = RutaInstalacion & "\configO\QuitarCaracteres\QuitarCaracteres.ini"
    ''' <summary>
    ''' Archivo utilizado en los casos donde se realiza reemplazo se encuentran la raya
    ''' </summary>
    ''' <remarks></remarks>
    Public RutaConfigOQuitarCaracteresConReemplazo As String = RutaInstalacion & "\configO\QuitarCaracteres\QuitarCaracteresConReemplazo.ini"

    ''' <summary>
    ''' Folder path ending with a separator rather than a file.
    ''' </summary>
    Public RutaConfigOProcesosactivos As String = RutaInstalacion & "\configO\ProcesosActivos\"
    ''' <summary>
    ''' Uses the "ConfigO" capitalization, like the three fields after it.
    ''' </summary>
    Public RutaConfigOMensajesCampoAdicionalCSV As String = RutaInstalacion & "\ConfigO\Mensajes\CampoAdicional.ini"
    Public RutaConfigOSeleccionarOpcionParaFormulario As String = RutaInstalacion & "\ConfigO\Mensajes\SeleccionarFormulario.ini"
    Public RutaConfigOSeleccionarEjecucionMultiple As String = RutaInstalacion & "\ConfigO\Timer\EjecucionMultiple.ini"
    Public RutaConfigOTimerRutaSeleccionarProcesos As String = RutaInstalacion & "\ConfigO\Timer\SeleccionarProcesos.ini"
    ''' <summary>
    ''' Per-user file under RutaUsuarioAlbeNia, so each Windows user gets a separate value.
    ''' </summary>
    Public RutaConfigORutaImpresoraUsuarioTS As String = RutaUsuarioAlbeNia & "\ImpresoraTS.ini"
    Public RutaConfigMensajesNatura As String = RutaInstalacion & "\configO\Mensajes\NaturaRutaExcelRifas.ini"
    Public RutaConfigMensajesAllador As String = RutaInstalacion & "\configO\Mensajes\AlladorDirecciones.ini"

    ''' <summary>
    ''' Another Mensajes file built from the root.
    ''' </summary>
    Public RutaConfigMensajeTerminarProcesos As String = RutaInstalacion & "\configO\Mensajes\TerminarProcesos.ini"

    ''' <summary>
    ''' The MelneDor files use the BTG field prefix; the names of the fields and of the files
    ''' differ.
    ''' </summary>
    Public RutaConfigOBTGFirmas As String = RutaInstalacion & "\configO\Mensajes\MelneDorFirmas.ini"
    Public RutaConfigOBTGBancos As String = RutaInstalacion & "\configO\Mensajes\MelneDorBancos.ini"
    Public RutaConfigOBTGRestricciones As String = RutaInstalacion & "\configO\Mensajes\MelneDorRestricciones.ini"
    Public RutaConfigOBTGSucursales As String = RutaInstalacion & "\configO\Mensajes\MelneDorSucursales.ini"
    ''' <summary>
    ''' TelnevexFactura and TelnevexLanmetiaFactura sit beside TelnevexGarvitixFactura in the same
    ''' folder.
    ''' </summary>
    Public RutaConfigOTelnevexFactura As String = RutaInstalacion & "\configO\Mensajes\TelnevexFactura.ini"
    Public RutaConfigOTelnevexLanmetiaFactura As String = RutaInstalacion & "\configO\Mensajes\TelnevexLanmetiaFactura.ini"
    Public RutaConfigOBTGArchivo As String = RutaInstalacion & "\configO\Mensajes\MelneDorRuta.ini"
    ''' <summary>
    ''' Folder under the installation root; RutaConfigORegPDFCreatorCreador on the next line is a
    ''' per-user file instead.
    ''' </summary>
    Public RutaConfigORegPDFCreator As String = RutaInstalacion & "\ConfigO\RegPDFCreator\"
    Public RutaConfigORegPDFCreatorCreador As String = RutaUsuarioAlbeNia & "\RegistroPDFCreator.ini"
    ''' <summary>
    ''' Per-user file, stored beside ImpresoraTS.ini and RegistroPDFCreator.ini.
    ''' </summary>
    Public RutaUsuarioAlbeNiaConfiguracionEspecial As String = RutaUsuarioAlbeNia & "\ConfiguracionEspecial.ini"

    ''' <summary>
    ''' Stored with the other Talnozo file in configO\Mensajes.
    ''' </summary>
    Public RutaConfigOTalnozoCodigoDANE As String = RutaInstalacion & "\configO\Mensajes\TalnozoCodigoDANE.ini"

    ''' <summary>
    ''' Built from the root like the other Mensajes files.
    ''' </summary>
    Public RutaConfigOMensajeArchivoAdjuntoFijo As String = RutaInstalacion & "\configO\Mensajes\ArchivoAdjuntoFijo.ini"

    ''' <summary>
    ''' Built from the root like the other Mensajes files.
    ''' </summary>
    Public RutaConfigONRAEmail As String = RutaInstalacion & "\configO\Mensajes\NRA_Email.ini"

    ''' <summary>
    ''' These two share the configO\MSAWS folder with RutaLogProcesamiento.ini.
    ''' </summary>
    Public RutaConfigOEjecutarConPrioridad As String = RutaInstalacion & "\configO\MSAWS\EjecutarProcesosConPrioridad.ini"
    Public RutaConfigODesbloquearArchivo As String = RutaInstalacion & "\configO\MSAWS\DesbloquearProcesosActivos.ini"

    ''' <summary>
    ''' The V2 files live in FacturaElectronica\V2, separate from the VP set below.
    ''' </summary>
    Public RutaConfigOFacturaElectronicaV2TiposDocumentosElectronicos As String = RutaInstalacion & "\configO\FacturaElectronica\V2\TipoDocumentosElectronicos.ini"
    Public RutaConfigOFacturaElectronicaV2Paises As String = RutaInstalacion & "\configO\FacturaElectronica\V2\Paises.ini"
    ''' <summary>
    ''' Third file of the V2 set, beside TipoDocumentosElectronicos and Paises.
    ''' </summary>
    Public RutaConfigOFacturaElectronicaV2Monedas As String = RutaInstalacion & "\configO\FacturaElectronica\V2\Monedas.ini"


    ''' <summary>
    ''' _PRD and _DEV are separate files, so the choice between them is left to callers.
    ''' </summary>
    Public RutaConfigOFacturaElectronicaV2DatosResolucionPRD As String = RutaInstalacion & "\configO\FacturaElectronica\V2\DatosResolucion_PRD.ini"
    Public RutaConfigOFacturaElectronicaV2DatosResolucionDEV As String = RutaInstalacion & "\configO\FacturaElectronica\V2\DatosResolucion_DEV.ini"

    ''' <summary>
    ''' Folder with a trailing separator; the VP file fields below sit inside it.
    ''' </summary>
    Public RutaConfigOFacturaElectronicaVP As String = RutaInstalacion & "\configO\FacturaElectronica\VP\"
    Public RutaConfigOFacturaElectronicaVPTags As String = RutaInstalacion & "\configO\FacturaElectronica\VP\Tags.ini"
    ''' <summary>
    ''' TagsNE.ini sits in the same VP folder as the invoice Tags.ini.
    ''' </summary>
    Public RutaConfigONominaElectronicaVPTags As String = RutaInstalacion & "\configO\FacturaElectronica\VP\TagsNE.ini"
    Public RutaConfigOFacturaElectronicaVPResolucion As String = RutaInstalacion & "\configO\FacturaElectronica\VP\Resolucion.ini"
    Public RutaConfigOFacturaElectronicaVPTiposDocumentosElectronicos As String = RutaInstalacion & "\configO\FacturaElectronica\VP\TipoDocumentosElectronicos.ini"
    ''' <summary>
    ''' Another file inside the VP folder.
    ''' </summary>
    Public RutaConfigOFacturaElectronicaVPTagsAFormatear As String = RutaInstalacion & "\configO\FacturaElectronica\VP\TagsAFormatear.ini"

    ''' <summary>
    ''' The folder name contains spaces and ends with a separator; the three .gc fields near the end
    ''' of the module point inside it.
    ''' </summary>
    Public RutaConfigOFacturaElectronicaVPListaValores As String = RutaInstalacion & "\configO\FacturaElectronica\VP\Listas de valores\"

    ''' <summary>
    ''' No extension or trailing separator, unlike the VP fields around it.
    ''' </summary>
    Public RutaConfigOFacturaElectronicaVPConsecutivo As String = RutaInstalacion & "\configO\FacturaElectronica\VP\Consecutivos"

    ''' <summary>
    ''' Another file inside the VP folder.
    ''' </summary>
    Public RutaConfigOFacturaElectronicaVPFechaCambios As String = RutaInstalacion & "\configO\FacturaElectronica\VP\FechaCambios.ini"


    ''' <summary>
    ''' Four resolution files that differ only in their two-letter suffix.
    ''' </summary>
    Public RutaConfigOPelderaResolucionFV As String = RutaInstalacion & "\configO\Mensajes\PelderaResolucionFV.ini"
    Public RutaConfigOPelderaResolucionBG As String = RutaInstalacion & "\configO\Mensajes\PelderaResolucionBG.ini"
    Public RutaConfigOPelderaResolucionCA As String = RutaInstalacion & "\configO\Mensajes\PelderaResolucionCA.ini"
    Public RutaConfigOPelderaResolucionCR As String = RutaInstalacion & "\configO\Mensajes\PelderaResolucionCR.ini"

    ''' <summary>
    ''' Each RenveMex prefix file differs only in the suffix after "Prefijo"; the resolution files
    ''' below follow the same scheme, some with a second numbered file.
    ''' </summary>
    Public RutaConfigORenveMexPrefijoBOG As String = RutaInstalacion & "\configO\Mensajes\RenveMexPrefijoBOG.ini"
    Public RutaConfigORenveMexPrefijoCOR As String = RutaInstalacion & "\configO\Mensajes\RenveMexPrefijoCOR.ini"
    Public RutaConfigORenveMexPrefijoVIL As String = RutaInstalacion & "\configO\Mensajes\RenveMexPrefijoVIL.ini"
    Public RutaConfigORenveMexPrefijoGRA As String = RutaInstalacion & "\configO\Mensajes\RenveMexPrefijoGRA.ini"
    Public RutaConfigORenveMexPrefijoYOP As String = RutaInstalacion & "\configO\Mensajes\RenveMexPrefijoYOP.ini"
    Public RutaConfigORenveMexPrefijoIBAG As String = RutaInstalacion & "\configO\Mensajes\RenveMexPrefijoIBAG.ini"
    Public RutaConfigORenveMexPrefijoEP As String = RutaInstalacion & "\configO\Mensajes\RenveMexPrefijoEP.ini"
    Public RutaConfigORenveMexPrefijoAGZ As String = RutaInstalacion & "\configO\Mensajes\RenveMexPrefijoAGZ.ini"
    Public RutaConfigORenveMexPrefijoARM As String = RutaInstalacion & "\configO\Mensajes\RenveMexPrefijoARM.ini"
    ''' <summary>
    ''' Last of the prefix files; the resolution list below has some suffixes, such as 335 and SER,
    ''' that have no prefix file.
    ''' </summary>
    Public RutaConfigORenveMexPrefijoPOR As String = RutaInstalacion & "\configO\Mensajes\RenveMexPrefijoPOR.ini"

    ''' <summary>
    ''' Resolution counterpart of RutaConfigORenveMexPrefijoBOG.
    ''' </summary>
    Public RutaConfigORenveMexResolucionBOG As String = RutaInstalacion & "\configO\Mensajes\RenveMexResolucionBOG.ini"
    Public RutaConfigORenveMexResolucionCOR1 As String = RutaInstalacion & "\configO\Mensajes\RenveMexResolucionCOR1.ini"
    Public RutaConfigORenveMexResolucionCOR2 As String = RutaInstalacion & "\configO\Mensajes\RenveMexResolucionCOR2.ini"
    Public RutaConfigORenveMexResolucionVIL As String = RutaInstalacion & "\configO\Mensajes\RenveMexResolucionVIL.ini"
    Public RutaConfigORenveMexResolucionVIL2 As String = RutaInstalacion & "\configO\Mensajes\RenveMexResolucionVIL2.ini"
    Public RutaConfigORenveMexResolucionGRA As String = RutaInstalacion & "\configO\Mensajes\RenveMexResolucionGRA.ini"
    Public RutaConfigORenveMexResolucionGRA2 As String = RutaInstalacion & "\configO\Mensajes\RenveMexResolucionGRA2.ini"
    Public RutaConfigORenveMexResolucionYOP As String = RutaInstalacion & "\configO\Mensajes\RenveMexResolucionYOP.ini"
    Public RutaConfigORenveMexResolucionYOP2 As String = RutaInstalacion & "\configO\Mensajes\RenveMexResolucionYOP2.ini"
    Public RutaConfigORenveMexResolucionIBAG As String = RutaInstalacion & "\configO\Mensajes\RenveMexResolucionIBAG.ini"
    ''' <summary>
    ''' The field name ends in IBA2 and so does its file, while the first IBAG file keeps the full
    ''' suffix.
    ''' </summary>
    Public RutaConfigORenveMexResolucionIBA2 As String = RutaInstalacion & "\configO\Mensajes\RenveMexResolucionIBA2.ini"
    Public RutaConfigORenveMexResolucionEP As String = RutaInstalacion & "\configO\Mensajes\RenveMexResolucionEP.ini"
    Public RutaConfigORenveMexResolucionEP2 As String = RutaInstalacion & "\configO\Mensajes\RenveMexResolucionEP2.ini"
    Public RutaConfigORenveMexResolucionAGZ As String = RutaInstalacion & "\configO\Mensajes\RenveMexResolucionAGZ.ini"
    Public RutaConfigORenveMexResolucionAGZ2 As String = RutaInstalacion & "\configO\Mensajes\RenveMexResolucionAGZ2.ini"
    Public RutaConfigORenveMexResolucionARM As String = RutaInstalacion & "\configO\Mensajes\RenveMexResolucionARM.ini"
    Public RutaConfigORenveMexResolucionARM2 As String = RutaInstalacion & "\configO\Mensajes\RenveMexResolucionARM2.ini"
    ''' <summary>
    ''' File suffix PORE, while the prefix file above uses POR.
    ''' </summary>
    Public RutaConfigORenveMexResolucionPORE As String = RutaInstalacion & "\configO\Mensajes\RenveMexResolucionPORE.ini"
    Public RutaConfigORenveMexResolucionPOR2 As String = RutaInstalacion & "\configO\Mensajes\RenveMexResolucionPOR2.ini"
    Public RutaConfigORenveMexResolucion335 As String = RutaInstalacion & "\configO\Mensajes\RenveMexResolucion335.ini"
    ''' <summary>
    ''' Last of the RenveMex resolution files, built from the root like the rest.
    ''' </summary>
    Public RutaConfigORenveMexResolucionSER As String = RutaInstalacion & "\configO\Mensajes\RenveMexResolucionSER.ini"

    ''' <summary>
    ''' Both of these sit in configO\Mensajes.
    ''' </summary>
    Public RutaConfigOArchivoAUnirPDF As String = RutaInstalacion & "\configO\Mensajes\ArchivoAUnirPDF.ini"
    Public RutaConfigArchivoAnexos As String = RutaInstalacion & "\configO\Mensajes\AnexosPorCorreo.ini"

    ''' <summary>
    ''' A bare fragment, not rooted in RutaInstalacion, unlike RutaArchivoEstable below, which gives
    ''' root\Temp.
    ''' </summary>
    Public RutaTemp As String = "\Temp"

    ''' <summary>
    ''' A batch file under configO\Parametros; RutaConfiguracionOtros names another .bat in the same
    ''' folder.
    ''' </summary>
    Public RutaParametrosCopiarBat As String = RutaInstalacion & "\configO\Parametros\Copiar.bat"
    ''' <summary>
    ''' Root joined with the service executable name. Example: "D:\A" gives
    ''' "D:\A\AlbeNiaAdaptadorSRV.exe".
    ''' </summary>
    Public RutaAlbeniaServicio As String = RutaInstalacion & "\" & NumbreAlbeNiaSRV
    Public RutaAlbeniaServicioCerebro As String = RutaInstalacion & "\" & NombreAlbeNiaCerebro
    Public RutaAlbeniaServicioMSAWS As String = RutaInstalacion & "\" & NombreAlbeNiaMSAWS
    ''' <summary>
    ''' The file name is spelled "Inciar" in the code and must match the file on disk.
    ''' </summary>
    Public RutaConfiguracionOtros As String = RutaInstalacion & "\configO\Parametros\InciarAlbeniaAdaptadorSRVLocal.bat"
    ''' <summary>
    ''' Starts as False and nothing in this module changes it.
    ''' </summary>
    Public SistemaOperativo64 As Boolean = False
    ''' <summary>
    ''' The main executable path, built from the root and NombreAlbeNia.
    ''' </summary>
    Public RutaAlbeNiaAdaptador As String = RutaInstalacion & "\" & NombreAlbeNia


    ''' <summary>
    ''' Empty, so the two PrFile32 paths below start as "\PrFile32.exe" and "\PrFile32.ini".
    ''' </summary>
    Public RutaPrintFile As String = ""

    Public RutaPrinFileEXE As String = RutaPrintFile & "\PrFile32.exe"
    Public RutaPrintFileINI As String = RutaPrintFile & "\PrFile32.ini"
    ''' <summary>
    ''' Ends with an underscore, so it is a file name prefix to which callers append the rest of the
    ''' name.
    ''' </summary>
    Public RutaConfigOAgregarTags As String = RutaInstalacion & "\ConfigO\AgregarTags\AgregarTags_"
    ''' <summary>
    ''' Also a prefix; it ends in "ColasEnvioCorreo_", unlike RutaConfigOMensajeColasEnvioCorreo,
    ''' which names the full .ini.
    ''' </summary>
    Public RutaConfigOColaEnviosCorreo As String = RutaInstalacion & "\configO\Mensajes\ColasEnvioCorreo_"
    ''' <summary>
    ''' The 7z.exe path is built from the installation root.
    ''' </summary>
    Public Ruta7Z As String = RutaInstalacion & "\7z.exe"
    ''' <summary>
    ''' Uses the startup folder instead of RutaInstalacion, so in a mapped debug build or a
    ''' JSON-overridden root the two folders differ.
    ''' </summary>
    Public RutaAlbeNiaMensajes As String = Application.StartupPath & "\TelneVio.exe"
    ''' <summary>
    ''' Root plus "\Temp", the rooted counterpart of RutaTemp.
    ''' </summary>
    Public RutaArchivoEstable As String = RutaInstalacion & "\Temp"
    ''' <summary>
    ''' RutaPrincipalSA usually already ends with a backslash. Example: "C:\AlbeNia\NRA\" gives
    ''' "C:\AlbeNia\NRA\\Temp\".
    ''' </summary>
    Public RutaTempSA As String = RutaPrincipalSA & "\Temp\"
    Public PWPERPDF As String = "<CLAVE_PERMISOS_PDF>"

    'Descripción Eventos
    Public EventoInicio As String = "Inicio Procesamiento"
    ''' <summary>
    ''' The event label fields are plain writable strings; code comparing against them depends on
    ''' this exact text.
    ''' </summary>
    Public EventoError As String = "Error"
    Public EventoEjecucion As String = "Inicio Ejecucion"
    Public EventoFTP As String = "Descarga FTP"
    Public EventoFTPU As String = "carga FTP"
    Public EventoS3 As String = "Descarga S3"
    Public EventoCA As String = "Copia Archivo"
    Public EventoDescomprimirDistribuir As String = "Descomprimir Archivos Distribuir"
    Public EventoDescomprimirPpal As String = "Descomprimir Archivos Principal"
    Public EventoDescomprimirInternos As String = "Descomprimir Archivos"
    Public EventoDescomprimirModPC As String = "Descomprimir Archivos Modificar PC"
    Public EventoConsolidar As String = "Consolidar archivos"
    Public EventoDividir As String = "Dividir Archivos"
    Public EventoLogS3 As String = "Log S3"
    Public EventoPartirDatos As String = "Partir Datos"
    Public EventoConcatenar As String = "Concatenar Archivos"
    Public EventoImprimir As String = "Imprimir"
    Public EventoPDF As String = "PDF"
    Public EventoCSV As String = "CSV"
    Public EventoImagenes As String = "Imagenes"
    Public EventoEstabilizar As String = "Estabilizar"
    Public EventoIntegrar As String = "Integrar"
    Public EventoDuplicados As String = "Duplicados"
    Public EventoCorreo As String = "Correo"
    Public EventoFax As String = "FAX"
    Public EventoUFTP As String = "UFTP"
    Public EventoMetadatos As String = "Metadatos"
    Public EventoDMTXT As String = "DataMining TXT"
    Public EventoDMPDF As String = "DataMining PDF"
    Public EventoMensajes As String = "Mensajes"

    ''' <summary>
    ''' Separate texts from EventoS3 ("Descarga S3") and EventoLogS3.
    ''' </summary>
    Public EventoDescargarS3 As String = "Descargar De S3"
    Public EventoSubirS3 As String = "Subir A S3"

    ''' <summary>
    ''' Event label text, like the fields above it.
    ''' </summary>
    Public EventoFacturaElectronica As String = "Factura Electronica"
    Public EventoLogistico As String = "Logistico"

    ''' <summary>
    ''' Empty shared string; this module never assigns it again.
    ''' </summary>
    Public MensajeGlobalParaEliminarArchivo As String = ""

    ''' <summary>
    ''' Starts empty; this module never assigns it.
    ''' </summary>
    Public UsuarioEjecucionApp As String = ""

    ''' <summary>
    ''' Fixed message text kept in a writable field.
    ''' </summary>
    Public MensajeRegistro As String = "Periodo de Prueba finalizó. Contacte el administrador del sistema o comuniquese con Soporte Ejemplo Tel. 555 01 00"
    Public UsuarioActivo As String = ""

    ''' <summary>
    ''' Starts empty; this module never assigns it.
    ''' </summary>
    Public ConfiguracionSeleccionada As String = ""
    ''' <summary>
    ''' These collections are created once and shared by every caller in the process.
    ''' </summary>
    Public DatosConfiguracion As New ArrayList
    Public DatosConfiguracionTemp As New ArrayList
    Public DatosConfiguracionDict As New Dictionary(Of String, String)
    ''' <summary>
    ''' Empty list created at initialization; this module adds nothing to it.
    ''' </summary>
    Public ParametrosEjecucionProceso As New List(Of String)

    ''' <summary>
    ''' Read once at initialization from configO\Timer\Timer.ini. Later edits to the file have no
    ''' effect until the process restarts.
    ''' </summary>
    Public Intervalo As Long = LeerArchivoConfig(RutaConfigOTimer)
    ''' <summary>
    ''' Both flags start as False; this module never changes them.
    ''' </summary>
    Public EjecucionMultitarea As Boolean = False
    Public EjecucionDebug As Boolean = False
    ''' <summary>
    ''' User and machine names are captured once when the module initializes.
    ''' </summary>
    Public NombreUsuarioActual As String = Environment.UserName
    Public NombreServidorActual As String = Environment.MachineName
    Public NombreArchivoQueSeEstaProcesando As String = ""
    ''' <summary>
    ''' Starts at 0; this module never changes it.
    ''' </summary>
    Public CantidadiHojasGlobal As Integer = 0

    ''' <summary>
    ''' Three .gc files inside the VP "Listas de valores" folder.
    ''' </summary>
    Public RutaConfigODepartamentosDIAN As String = RutaInstalacion & "\configO\FacturaElectronica\VP\Listas de valores\Departamentos-2.1.gc"
    Public RutaConfigOMunicipiosDIAN As String = RutaInstalacion & "\configO\FacturaElectronica\VP\Listas de valores\Municipio-2.1.gc"
    Public RutaConfigOPaisesDIAN As String = RutaInstalacion & "\configO\FacturaElectronica\VP\Listas de valores\Paises-2.1.gc"

    ''' <summary>
    ''' Another file in the VP folder.
    ''' </summary>
    Public RutaConfigOResolucionesPruebas As String = RutaInstalacion & "\configO\FacturaElectronica\VP\ResolucionesPruebas.ini"


    ''' <summary>
    ''' The next two files differ by the "DesdeArchivo" suffix.
    ''' </summary>
    Public RutaConfigOMensajesProgramaLogistico As String = RutaInstalacion & "\configO\Mensajes\MensajesProgramaLogistico.ini"

    Public RutaConfigOMensajesProgramaLogisticoDesdeArchivo As String = RutaInstalacion & "\configO\Mensajes\MensajesProgramaLogisticoDesdeArchivo.ini"

    ''' <summary>
    ''' Built from the root like the other Mensajes files.
    ''' </summary>
    Public RutaConfigOControlProcesamiento As String = RutaInstalacion & "\configO\Mensajes\ControlProcesamiento.ini"
#End Region

    ''' <summary>
    ''' Resolves the installation root. It takes the startup folder and rewrites known project
    ''' bin\Debug segments to one shared folder. If ConfiguracionGeneral.json names an instance
    ''' matching its Ambiente, that instance's Ruta replaces the result. Declared without a return
    ''' type, so the string comes back as Object.
    ''' </summary>
    Public Function BuscarRutaInstalacion()
        ' Target segment used by every Replace below.
        Const cDudebug = "AlbeNia.ZServicio\bin\Debug"
        ' If Application.StartupPath throws, "" is returned and every root-based path becomes a
        ' fragment such as "\Config\Procesos.db".
        Dim RutaCro As String = ""
        Try
            'Si se abre desde el origen creado con albenia.zservicio\bin\debug
            RutaCro = Application.StartupPath.Replace("AlbeNia.ZServicio\bin\Debug", cDudebug)
            ' Replace is case-sensitive. Example: "D:\src\AlbeNia.ZCerebro\bin\Debug" passes this
            ' line unchanged, and the ZCerebro line below turns it into
            ' "D:\src\AlbeNia.ZServicio\bin\Debug".
            RutaCro = Application.StartupPath.Replace("AlbeNia.ZServicioC\bin\Debug", cDudebug)
            ' Each Replace maps another project's bin\Debug folder onto
            ' AlbeNia.ZServicio\bin\Debug, so those debug builds share one root.
            RutaCro = RutaCro.Replace("AlbeNia.ZInterfaz\bin\Debug", cDudebug)
            ' Each remaining line rewrites one more project name; a startup path matching none of
            ' them keeps its original text.
            RutaCro = RutaCro.Replace("AlbeNia.ZCerebro\bin\Debug", cDudebug)
            RutaCro = RutaCro.Replace("AlbeNia.ZMensajes\bin\Debug", cDudebug)
            RutaCro = RutaCro.Replace("AlbeNia.MSAWS\bin\Debug", cDudebug)
            RutaCro = RutaCro.Replace("AlbeNia.ZMSAWS\bin\Debug", cDudebug)
            RutaCro = RutaCro.Replace("AlbeNia.ZMSAWSC\bin\Debug", cDudebug)
            RutaCro = RutaCro.Replace("AlbeNia.ZServicioM\bin\Debug", cDudebug)
            RutaCro = RutaCro.Replace("AlbeNia.ZMensajesZ\bin\Debug", cDudebug)

            'Leer Json con la configuracion

            Dim rutaArchivoConfiguracionGeneral As String = Path.Combine(Application.StartupPath, "ConfiguracionGeneral.json")
            ' The JSON is looked up in the real startup folder, not the mapped one.
            If File.Exists(rutaArchivoConfiguracionGeneral) Then
                Dim contenido As String = File.ReadAllText(rutaArchivoConfiguracionGeneral)
                ' An empty or whitespace-only file is ignored and the mapped startup path is kept.
                If contenido.Trim <> "" Then
                    ' Uses Newtonsoft.Json. Malformed JSON throws, and the Catch below then keeps
                    ' the mapped startup path.
                    Dim datosgenerales As ConfiguracionGeneral = JsonConvert.DeserializeObject(Of ConfiguracionGeneral)(contenido)
                    ' The first instance whose Nombre equals Ambiente wins. Example: Ambiente
                    ' "PRD" with instances DEV ("D:\Dev") and PRD ("E:\A") gives "E:\A". If
                    ' Instancias is null, FirstOrDefault throws and the Catch keeps the mapped
                    ' path.
                    Dim datogeneral As Instancias = datosgenerales.Instancias.FirstOrDefault(Function(c) c.Nombre = datosgenerales.Ambiente)

                    ' No matching instance leaves the mapped startup path in place.
                    If datogeneral IsNot Nothing Then
                        ' Ruta is used as written. A trailing backslash there gives paths such as
                        ' "E:\A\\Config\Procesos.db", because later fields prepend their own
                        ' backslash.
                        RutaCro = datogeneral.Ruta
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        ' Any exception in the block returns whatever RutaCro held when it occurred.
        Return RutaCro
    End Function
    ''' <summary>
    ''' Sets RutaDirectoriosDebug from the startup folder or from RutaInstalacion, then returns
    ''' "Debug" unchanged. It depends on RutaInstalacion, so it must run after that field.
    ''' </summary>
    Public Function AmbienteEjecucion()
        Dim ambiente As String = "Debug"
        Try
            'rutas para el software
            If Application.StartupPath.Contains(ambiente) Then
                ' The test is on the startup path, not the resolved root; any occurrence of
                ' "Debug" in it, with that capitalization, selects this branch.
                RutaDirectoriosDebug = "C:\AlbeNia\"
            Else
                ' The comparison is case-sensitive and uses the first occurrence. Example:
                ' "C:\AlbeNia\NRA\Adaptador" gives "C:\AlbeNia\NRA\", which keeps its trailing
                ' backslash.
                If RutaInstalacion.Contains("Adaptador") Then
                    RutaDirectoriosDebug = RutaInstalacion.Substring(0, RutaInstalacion.IndexOf("Adaptador"))
                Else
                    ' A root without "Adaptador" falls back to this fixed folder.
                    RutaDirectoriosDebug = "C:\AlbeNia\NRA\"
                End If
            End If
        Catch ex As Exception
            ' For example, a Nothing root makes Contains throw NullReferenceException, which lands
            ' here.
            RutaDirectoriosDebug = "C:\AlbeNia\NRA\"
        End Try

        ' The value never changes, so RutaDebug is always "Debug".
        Return ambiente
    End Function

    ''' <summary>
    ''' Returns the file's trimmed text parsed as Long, else 7000. Examples: "15000" gives 15000, "
    ''' 3000 " gives 3000, "abc", "" or a missing file give 7000, and "-5" parses to -5.
    ''' </summary>
    Private Function LeerArchivoConfig(RutaConfiguracion As String)
        Dim defaultIntervalo As Long = 7000

        If File.Exists(RutaConfiguracion) Then
            ' Trimming lets a trailing line break or surrounding spaces still parse.
            Dim contenido As String = File.ReadAllText(RutaConfiguracion).Trim()
            Dim tiempo As Long

            ' Text outside the Long range fails TryParse and also yields the default.
            If Long.TryParse(contenido, tiempo) Then
                Return tiempo
            End If
        End If

        ' Fallback used whenever the file is missing or its text does not parse as a Long.
        Return defaultIntervalo
    End Function


End Module
