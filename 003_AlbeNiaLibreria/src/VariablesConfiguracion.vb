''' <summary>
''' Defines two public enumerations of named setting identifiers and nothing else: no fields, state
''' or methods. Configuracion is a long list of general settings, and ConfigFTP lists the fields of
''' one FTP transfer setting. Neither enum gives explicit values, so Visual Basic types each as
''' Integer and numbers its members from 0 upward in declaration order. Because the module is
''' Public, both enums are reachable project-wide without naming the module, but each member still
''' needs its enum name, so Configuracion.Puerto and ConfigFTP.Puerto are separate constants with
''' different values.
''' </summary>
Public Module VariablesConfiguracion

    ''' <summary>
    ''' Members are numbered implicitly: configuracionActiva is 0, DesactivarProceso is 1, and each
    ''' following member is one higher, giving 361 members valued 0 to 360. Inserting, removing or
    ''' reordering a member shifts the number of every member after it. If these values are ever
    ''' stored or used as indices, only appending at the end keeps existing numbers stable. Renaming
    ''' a member also changes the text returned by ToString or [Enum].GetName.
    ''' </summary>
    Public Enum Configuracion
        configuracionActiva
        DesactivarProceso
        TipoProceso
        CopiarArchivos
        DescargaFTP
        PartirDatosImpresion
        ImpresionDirecta
        ImpresionDesdePDF
        PartirDatosPDF
        GenerarPDF
        CarpetasDistiller
        GuardarArchivosDuplicados
        IntegrarNumRoteConsulta
        EnvioCorreo
        PDFNoAlbenia
        TagInicioDatos
        TagFinDatos
        TagNombreArchivo
        OrdenAno
        OrdenMes
        OrdenDia
        TagOrdenDirectorio
        ImagenesDinamicas
        ImagenesColor
        FacturaElectronica
        TagsFacturaElectronica
        GuardarArchivoAProcesar
        EliminarPDFFechasAnteriores
        MotorBaseDatos
        CadenaConexion
        DirectorioEntrada
        DirectorioSalida
        ProgramaControl
        DirectorioProgramasControl
        DirectorioPDF
        DirectorioImagenes
        DirectorioDuplicados
        ImpresorasWindows
        ImpresionPorUsuario
        HabilitarCluster
        NumeroArchivosCluster
        EjecutableGenerarPDF
        EjecutableImprimirDesdePDF
        Bancos
        Resolucion
        Observacion
        Comentarios
        OtrosMensajes
        EstadoCuenta
        Copias
        Duplicados
        OrdenAlfabetico
        ValidarMetadata
        IngresarMensajes
        Traficos
        TraficosImpresion
        EnvioNotificacionCorreo
        EnvioNotificacionFax
        EnvioNotificacionNRA
        Dominio
        HostSMTP
        ''' <summary>
        ''' Configuracion.Puerto evaluates to 61, its position counted from configuracionActiva at
        ''' 0. ConfigFTP.Puerto is 6, so the two only share a name and cannot stand in for each
        ''' other.
        ''' </summary>
        Puerto
        SSL
        MensajeCorreo
        TipoUpload
        HostFTP
        DirectorioFTP
        ExtensionArchivosSubir
        BorrarArchivosAlSubir
        UsuarioFTP
        ContrasenaFTP
        HostProxy
        UsuarioProxy
        ContrasenaProxy
        CopiarDe
        CondicionarParaCopiar
        ExtensionArchivosACopiar
        PalabrasClavesACopiar
        HabilitarPropietarioArchivo
        DirectorioPDFDigitalNoAlbenia
        TagAgregarMetaData
        HabilitarCombinarDatos
        TagCombinarDatos
        BusquedaSubDirectorios
        CopiarArchivoPDFDigitalNoAlbenia
        InsertarEoDEnd
        ConfiguracionImagenes
        PuertoFTP
        BuscarCorreoEnArchivo
        BuscarMensajeCorreoEnArchivo
        TagsParaBuscarCorreoEnArchivo
        ArchivoPrologo
        LineasExcel
        Empresa
        Asunto
        CopiaPDF
        DirectorioArchivoProcesar
        DirectorioCopiaPDF
        BaseDatosDuplicados
        CadenaConexionDuplicados
        'Variables de FTP DOWNLOAD
        TipoTransmisionDownload
        ''' <summary>
        ''' Numbering runs straight through the comment line above, because comments take no value.
        ''' TipoTransmisionDownload is 100, this member is 101, and the download group ends with
        ''' PuertoFTPDownload at 111.
        ''' </summary>
        ServidorDownload
        DestinoDownload
        ExtensionArchivosDownload
        BorrarDownload
        UsuarioFTPDownload
        ContrasenaDownload
        ServidorProxyDownload
        UsuarioProxyDownload
        ContrasenaProxyDownload
        ValidarNombrePropietaro
        PuertoFTPDownload
        TipoDuplicados
        Documento
        NumeroDetalles
        TagsDuplicados
        PosicionInicioDetalles
        CamposConsultar
        TablaDuplicados
        UtilizarTagImpreoip
        UtilizarTagUsuario
        UtilizarTagPS
        TipoCluster
        AnalizarEstructuraAlbeNia
        TextoAnalizarEstructuraAlbeNia
        InsertarHojaGuia
        MetodoImpresion
        RenombrarPDF
        IniciarDesde
        OmitirGeneracionDePDF
        OmitirDuplicados
        EliminarArchivosSalidaDespuesDeProcesar
        PorProcesar
        IntegrarArchivos
        DocumentoPrincipal
        DocumentosAIntegrar
        OmitirArchivosNoIntegrados
        CampoDeConsulta
        PosicionCamposCSV
        SeparadorCSV
        ClusterArchivos
        DirectorioDatosADescomprimir
        ContrasenaZip
        NumeroHilos
        DirectoriosEntrada
        DirectoriosControl
        HabilitarModificarTextosControl
        ModificarTextosControl
        ExtensionADescomprimir
        ''' <summary>
        ''' Configuracion.ModoActivo is 149 and Configuracion.TimeOut is 150. Their ConfigFTP
        ''' namesakes are 1 and 7, so code must use the enum that matches the setting being read.
        ''' </summary>
        ModoActivo
        TimeOut
        GuardarEventosError
        GuardarEventosSeguimiento
        GuardarEventosProcesados
        GuardarEventosNoProcesados
        EnviarEventoPorCorreo
        CorreosEventos
        RenombrarCorreo
        ArchivosProcesadosPorFTP
        GuardarArchivoAProcesarConEstructura
        GuardarCopiaArchivosConcatenados
        GuardarCopiaArchivosConcatenadorConEstr
        GuardarCopiaArchivosConcatenadosSalida
        EliminarPDFCada7Dias
        EliminarArchivosSalidaCada7Dias
        EliminarArchivosAProcesarCada7Dias
        ReporcesarPDF
        EliminarArchivoCSV
        CrearArchivoDespuesDeProcesar
        AsignarContrasenaAPDF
        ''' <summary>
        ''' This identifier contains a non-ASCII letter, as does ObservacionesÇonfiguracion further
        ''' down. References must spell it exactly, and the source file's encoding must preserve the
        ''' character for the name to resolve.
        ''' </summary>
        TagContraseñaPDF
        PrefijonombrePDF
        QuitarCaracteres
        EnmascararNombrePDF
        ProcesarArchivosComprimidos
        DirectorioDatosPrincipal
        NumeroHilosDirectorios
        DirectoriosDistribucion
        CrearArchivosRPTG
        NombreInstanciaWAS
        UtilizarDNSPrivado
        DirectorioComprimido
        ExtensionDirectorioComprimido
        UtilizarControlEnLosDatos
        ActivarEnvioFax
        NumeroFax
        UsuariosWS
        ContrasenaWS
        CorreoNotificacion
        TagFax
        TagsAModificar
        AgregarMetadataAPDF
        TituloMetaData
        AutorMetaData
        AsuntoMetaData
        PalabrasClaveMetaData
        UtilizarIdx
        DirectorioArchivoIdx
        DescargarArchivosDesdeS3
        NombreBalde
        AcessKey
        SecurityKey
        EndPointEC2
        EndPointS3
        DirectorioCSV
        CampoActualizar
        UtilizarPDF2TXTa
        UtilizarPDF2TXTb
        InsertarLineaDespuesdeFin
        UbicacionImagenes
        GenerarEstadisticas
        GenerarEstadisticasCampos
        ImagenesDinamicasIT
        ArchivosProcesadosAS3
        CondicionBuscarEnArchivo
        TextoABuscarEnArchivo
        RevisarTamanoArchivo
        RevisarArchivosRepetidos
        TipoOrden
        TagContieneEmail
        AsuntoFAX
        AsuntoNotificacionEmail
        AsuntoNotificacionFAX
        BorrarColaImpresion
        MensajeCorreoNotificacionFAX
        MensajeNotificacionMail
        CadenaConexionAWS
        UnirArchivosPDF
        EliminarArchivosCada
        TablaAWS
        NombreBoveda
        AgregarMetadatoConLote
        ValidarCampoEnBAseDeDatosNIC
        ValidarCampoEnBAseDeDatosNIT
        IntegrarArchivosPDF
        DirectorioArchivosPDF
        TagBuscarPDF
        ConvertidorPDF2PS
        DividirPorHojas
        InstalarImpresora
        GuardarCopia2
        ''' <summary>
        ''' HEscribirArchivos through HDuplicados hold the consecutive values 241 to 245. Any range
        ''' taken over them stays correct only while no member is inserted inside the block.
        ''' </summary>
        HEscribirArchivos
        HConcatenarArchivos
        HImagenes
        HPDF
        HDuplicados
        parametrosGeneradorPDF
        QuitaraCaracteresValidarCopiaArchivo
        cadenaConexionDataMining
        TablaDetallesDM
        TablaConsolidadosDM
        GenerarArchivoExcelDM
        UbicacionArchivoExcelDM
        CadenaConexionSensor
        CrearArchivoPRT
        ''' <summary>
        ''' conexionAWS1 to conexionAWS5 are consecutive, valued 255 to 259. Adding 0 to 4 to
        ''' conexionAWS1 reaches each of them in turn.
        ''' </summary>
        conexionAWS1
        conexionAWS2
        conexionAWS3
        conexionAWS4
        conexionAWS5
        tagParaProcesamiento
        TagCicloFacturacion
        HEventos
        GenerarHash
        GenerarCSVDesdeENR
        NombreCompuesto
        NoConvertirPSaPDF
        ReemplazarCorreoPor
        EliminarArchivosSinEstructura
        NoEnviarCorreoCuando
        PDFAutomatico
        UsarPreconfiguracion
        ExtraerPagina
        EstablecerImpresoraPredeter
        ImpresoraPredeterminada
        DividirTrabajoImpresion
        UnirPDFLote
        RutaPDF
        GenerarEstadisticasEventos
        InsertarTextoAlFinal
        GuardarArchivoSinProcesar
        EnviarCopiaDelCorreo
        CrearPRTParaNREC
        ValidarEnvio
        ImprimirDesdeMensaje
        ParemtrosImpresionDesdePDF
        EnvioNotificacionDataMining
        EnvioNotificacionFTPU
        EnvioCorreoOI
        EnvioCorreoNotificacionOI
        ValidarIdiomaEnvio
        ''' <summary>
        ''' datosFTPU2 to datosFTPU4 are 291 to 293, and datosFTPD2 to datosFTPD4 follow as 294 to
        ''' 296. This enum declares no datosFTPU1 or datosFTPD1 member.
        ''' </summary>
        datosFTPU2
        datosFTPU3
        datosFTPU4
        datosFTPD2
        datosFTPD3
        datosFTPD4
        ''' <summary>
        ''' datosSentenciaSQL0 through datosSentenciaSQL9 are consecutive, valued 297 to 306. The
        ''' members numbered 10 to 15 sit much later, at 342 to 347. An offset added to
        ''' datosSentenciaSQL0 is therefore only correct up to 9. For example, 297 + 10 = 307, which
        ''' is IntegrarArchivosFormatos, not datosSentenciaSQL10.
        ''' </summary>
        datosSentenciaSQL0
        datosSentenciaSQL1
        datosSentenciaSQL2
        datosSentenciaSQL3
        datosSentenciaSQL4
        datosSentenciaSQL5
        datosSentenciaSQL6
        datosSentenciaSQL7
        datosSentenciaSQL8
        datosSentenciaSQL9
        IntegrarArchivosFormatos
        CadenaConexionFacturaElecronica
        EnvioCorreoFacturaElectronica
        ValidarTerminalServer
        ParametrosConvertirPDF
        LineasARevisar
        Trafico
        CodigoBarras
        RutaArchivosENRProcesados
        EjecutarMSAWS
        EjecutarMSCopiar
        CamposMapeoArchivo
        CamposMapeoTags
        CamposParaProcesamientoArchivos
        DividirArchivosAProcear
        EliminarArchivoBloqueado
        HabilitarEjecucuionETL
        ObservacionesÇonfiguracion
        conexionAWSDescargarArchivo
        conexionAWSSubirArchivo
        datosFV2Tags
        DiasRetencion
        DatosFV2TemplateXML
        DatosFV2Resolucion
        HabilitarTagsParaCodigoBarras
        SinOrdenFechas
        NombreDirectoriosIngles
        NoEnviarSinAdjunto
        CopiarArchivosDescargadosA
        UtilizarNombreArchivoProcesado
        DatosFV2TemplateXMLNota
        UtilizarDLLEstabilizador
        EmpresaTag
        DocumentoTag
        SeguimientoEjecucion
        ''' <summary>
        ''' datosSentenciaSQL10 is 342 and datosSentenciaSQL15 is 347. This block continues the
        ''' numbered series but is not adjacent to datosSentenciaSQL9 (306).
        ''' </summary>
        datosSentenciaSQL10
        datosSentenciaSQL11
        datosSentenciaSQL12
        datosSentenciaSQL13
        datosSentenciaSQL14
        datosSentenciaSQL15
        TagsObligatoriosFE
        GuarCopiaPDFFE
        ParametrosMapeo
        TipoFacturaElectronica
        CondicionalParaAgregarBotonesNotificacion
        EventViewer
        NoEnviarCorreoNiNRWPOrFEVP
        SeparadorDecimal
        LimpiarCaracteres
        AgregarCertificadoDigitalPDF
        CertificadoDigitalPDF
        ContrasenaCertitificadoDigitalPDF
        ''' <summary>
        ''' This is the last member, valued 360. A member appended after it would get 361, and no
        ''' existing value would change.
        ''' </summary>
        QuitarCaracteresNombreArchivo

    End Enum
    ''' <summary>
    ''' ConfigFTP numbers its 13 members from 0, independently of Configuracion: TipoFTP is 0,
    ''' Servidor is 3 and DirectorioFTPT is 12. Converting between the two enums through the shared
    ''' integer maps to unrelated members. For example, ConfigFTP.Servidor, as 3, is the same number
    ''' as Configuracion.CopiarArchivos.
    ''' </summary>
    Public Enum ConfigFTP
        TipoFTP
        ModoActivo
        TipoTransmision
        Servidor
        Destino
        Extension
        Puerto
        TimeOut
        DespuesDeTransmitir
        DirectorioArchivosProcesados
        Usuario
        Contrasena
        ''' <summary>
        ''' DirectorioFTPT is 12, the highest ConfigFTP value. Appending here keeps 0 to 12
        ''' unchanged, while inserting earlier renumbers every member from the insertion point down.
        ''' </summary>
        DirectorioFTPT
    End Enum
End Module
