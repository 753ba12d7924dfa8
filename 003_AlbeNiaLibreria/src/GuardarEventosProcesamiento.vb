' Keeps process-wide shared state for event processing: lists and a per-document event log, values
' for the document being processed, connection strings, and HTTP clients built from an ini file.
' Module fields are initialized in the order they are declared. apiUrlList must therefore be read
' before the client factories run, because each factory takes the URL at a fixed position in that
' list. The line's position in the ini file decides which client gets which URL; the key prefix on
' the line does not. The classes at the end give the shape of a batch of log events.
Imports System.Net.Http.Headers
Imports System.Net.Http
Imports AlbeNia.BaseDatos

Public Module GuardarEventosProcesamiento

    ''' <summary>
    ''' BorrarDatosProcesamiento clears this list on every call, but clears
    ''' GuardarEventoInicioProcesamiento only when it is passed "T".
    ''' </summary>
    Public GuardarEventoProcesamiento As New List(Of String)
    Public GuardarEventoInicioProcesamiento As New List(Of String)
    ''' <summary>
    ''' Maps a document number to its events, joined by vbCrLf. The first event for a key is written
    ''' with header lines, and each later event appends one more line. ProcesarEventos and
    ''' ProcesarEventosV1 both write here but build their keys differently.
    ''' </summary>
    Public dictGuardarEventoProcesamiento As New Dictionary(Of String, String)
    ''' <summary>
    ''' Must stay declared above the client fields, because their initializers read this array.
    ''' </summary>
    Public apiUrlList() As String = ReadApiUrlIni()
    ''' <summary>
    ''' Each client field is Nothing when the ini file is missing or its line is blank, so callers
    ''' must check before use.
    ''' </summary>
    Public nraApiClient As HttpClient = ConfigureNraApiClient()
    Public nraApiClientTokenClient As HttpClient = ConfigureNraApiClientTokenClient()

    Public logApiClient As HttpClient = ConfigureLogApiClient()
    Public indexadorClient As HttpClient = ConfigureIndexadorClient()
    Public halconClient As HttpClient = ConfigureHalconClient()

    Public ContadorChequeLaser As Integer = 0

    Public documentoCUFE As String = ""
    Public documentoCadenaCUFE As String = ""
    Public documentoQR As String = ""
    Public documentoClaveTecnica As String = ""
    Public documentoPinSoftware As String = ""
    Public documentoArgumentosFirmado As String = ""
    ''' <summary>
    ''' ProcesarEventos overwrites this on each event with the raw text before the first "_", before
    ''' any "-" removal or "&amp;&amp;" decoding.
    ''' </summary>
    Public DocumentoIndiceAProcesar As String = ""
    Public documentoNumeroProcesado As String = ""

    Public IdEmpresa As String = ""
    Public SoftwareProviderID As String = ""
    Public SetID As String = ""
    Public TechKey As String = ""
    Public NombreConfiguracion As String = ""
    Public RutaPDFConfigurada As String = ""
    Public CertificadoFirma As String = ""
    Public CertificadoContrasena As String = ""
    Public IdSoftware As String = ""
    Public PinSoftware As String = ""
    Public ClaimedRole As String = ""
    Public CodigoPPP As String = ""


    Public MensajeErrorXML As String = ""
    'Cadenas conexion SAFEPrd
    Public CadenaConexionSAFEPrd As String = "MySQL|Server=db-server.example;Database=AlbeNia_FacturaElectronica;Uid=appadmin;Pwd=<password>;"
    ''' <summary>
    ''' Each string is a tag before "|" followed by connection settings. The Prd and Dllo sets
    ''' differ only by the Dllo database suffix. This block uses the appadmin account, and the block
    ''' below uses appreader.
    ''' </summary>
    Public CadenaConexionSAConfigPrd As String = "MySQL|Server=db-server.example;Database=AlbeNia_Configuracion;Uid=appadmin;Pwd=<password>;"
    Public CadenaConexionSALogisticaPrd As String = "MySQL|Server=db-server.example;Database=AlbeNia_Logistica;Uid=appadmin;Pwd=<password>;"
    Public CadenaConexionSAProcesamientoPrd As String = "MySQL|Server=db-server.example;Database=AlbeNia_Procesamiento;Uid=appadmin;Pwd=<password>;"
    Public CadenaConexionSAFEDllo As String = "MySQL|Server=db-server.example;Database=AlbeNia_FacturaElectronicaDllo;Uid=appadmin;Pwd=<password>;"
    Public CadenaConexionSAConfigDllo As String = "MySQL|Server=db-server.example;Database=AlbeNia_ConfiguracionDllo;Uid=appadmin;Pwd=<password>;"
    Public CadenaConexionSALogisticaDllo As String = "MySQL|Server=db-server.example;Database=AlbeNia_LogisticaDllo;Uid=appadmin;Pwd=<password>;"
    Public CadenaConexionSAProcesamientoDllo As String = "MySQL|Server=db-server.example;Database=AlbeNia_ProcesamientoDllo;Uid=appadmin;Pwd=<password>;"

    'Cadenas conexion Lectura
    Public CadenaConexionFEPrd As String = "MySQL|Server=db-server.example;Database=AlbeNia_FacturaElectronica;Uid=appreader;Pwd=<password>;"
    Public CadenaConexionConfigPrd As String = "MySQL|Server=db-server.example;Database=AlbeNia_Configuracion;Uid=appreader;Pwd=<password>;"
    Public CadenaConexionLogisticaPrd As String = "MySQL|Server=db-server.example;Database=AlbeNia_Logistica;Uid=appreader;Pwd=<password>;"
    Public CadenaConexionProcesamientoPrd As String = "MySQL|Server=db-server.example;Database=AlbeNia_Procesamiento;Uid=appreader;Pwd=<password>;"
    Public CadenaConexionFEDllo As String = "MySQL|Server=db-server.example;Database=AlbeNia_FacturaElectronicaDllo;Uid=appreader;Pwd=<password>;"
    Public CadenaConexionConfigDllo As String = "MySQL|Server=db-server.example;Database=AlbeNia_ConfiguracionDllo;Uid=appreader;Pwd=<password>;"
    Public CadenaConexionLogisticaDllo As String = "MySQL|Server=db-server.example;Database=AlbeNia_LogisticaDllo;Uid=appreader;Pwd=<password>;"
    Public CadenaConexionProcesamientoDllo As String = "MySQL|Server=db-server.example;Database=AlbeNia_ProcesamientoDllo;Uid=appreader;Pwd=<password>;"

    ''' <summary>
    ''' Returns one entry per file line, including blank or unrecognised lines, so indices stay
    ''' aligned with line positions. A missing file gives an empty array, and then every client
    ''' below is Nothing.
    ''' </summary>
    Private Function ReadApiUrlIni() As String()
        Dim filePath As String = RutaPrincipal.RutaConfigOConfigMSAWS & "ApiUrlList.ini"
        If IO.File.Exists(filePath) Then
            Dim lines As String() = IO.File.ReadAllLines(filePath)
            Dim listItems As New List(Of String)()

            For Each line As String In lines
                ' Validate and process the line
                Dim url As String = line
                If url.Contains("NRAApi=") Then
                    url = url.Replace("NRAApi=", "")
                ElseIf url.Contains("NRALog=") Then
                    url = url.Replace("NRALog=", "")
                ElseIf url.Contains("NRI=") Then
                    url = url.Replace("NRI=", "")
                ElseIf url.Contains("NRAApiCliente=") Then
                    url = url.Replace("NRAApiCliente=", "")
                ElseIf url.Contains("NRWApiHalcon=") Then
                    url = url.Replace("NRWApiHalcon=", "")
                End If
                listItems.Add(url)
            Next
            Return listItems.ToArray()
        Else
            Return Array.Empty(Of String)
        End If
    End Function

    Private Function ConfigureNraApiClient()
        ' ReadApiUrlIni'
        Dim apiUrl As String = apiUrlList.ElementAtOrDefault(0)

        If String.IsNullOrWhiteSpace(apiUrl) Then
            Return Nothing
        End If

        Dim urlParts As String() = apiUrl.Split("|"c)

        ' An invalid or relative URL makes New Uri throw during module initialization, so the
        ' failure appears on the module's first use.
        Dim client As New HttpClient() With {
            .BaseAddress = New Uri(urlParts(0)),
            .Timeout = TimeSpan.FromMinutes(10)
        }

        ' The token is used only when there are exactly two parts. "u|t|x" keeps base u and sends
        ' an empty token, and so does a line without "|".
        Dim accessToken As String = If(urlParts.Length = 2, urlParts(1), "")

        client.DefaultRequestHeaders.Authorization = New AuthenticationHeaderValue("Bearer", accessToken)

        Return client
    End Function

    ''' <summary>
    ''' Reads position 1 and uses the whole line as the URL, with no token split, so any "|" stays
    ''' in the address.
    ''' </summary>
    Private Function ConfigureLogApiClient()
        ' ReadApiUrlIni'
        Dim apiUrl As String = apiUrlList.ElementAtOrDefault(1)
        If String.IsNullOrWhiteSpace(apiUrl) Then
            Return Nothing
        End If

        Dim client As New HttpClient() With {
            .BaseAddress = New Uri(apiUrl),
            .Timeout = TimeSpan.FromMinutes(10)
        }

        Return client
    End Function

    ''' <summary>
    ''' Reads position 2 and builds the client the same way as the log client, without an
    ''' authorization header.
    ''' </summary>
    Private Function ConfigureIndexadorClient()
        ' ReadApiUrlIni'  
        Dim apiUrl As String = apiUrlList.ElementAtOrDefault(2)

        If String.IsNullOrWhiteSpace(apiUrl) Then
            Return Nothing
        End If


        Dim client As New HttpClient() With {
            .BaseAddress = New Uri(apiUrl),
            .Timeout = TimeSpan.FromMinutes(10)
        }

        Return client
    End Function

    ''' <summary>
    ''' Reads position 4, because position 3 belongs to the token client.
    ''' </summary>
    Private Function ConfigureHalconClient()
        Dim apiUrl As String = apiUrlList.ElementAtOrDefault(4)

        If String.IsNullOrWhiteSpace(apiUrl) Then
            Return Nothing
        End If


        Dim client As New HttpClient() With {
            .BaseAddress = New Uri(apiUrl),
            .Timeout = TimeSpan.FromMinutes(10)
        }

        Return client
    End Function

    ''' <summary>
    ''' Reads position 3 and parses it exactly as ConfigureNraApiClient does, with the same
    ''' "url|token" split and bearer header.
    ''' </summary>
    Private Function ConfigureNraApiClientTokenClient()
        ' ReadApiUrlIni
        Dim apiUrl As String = apiUrlList.ElementAtOrDefault(3)

        If String.IsNullOrWhiteSpace(apiUrl) Then
            Return Nothing
        End If

        Dim urlParts As String() = apiUrl.Split("|"c)

        Dim client As New HttpClient() With {
            .BaseAddress = New Uri(urlParts(0)),
            .Timeout = TimeSpan.FromMinutes(10)
        }

        Dim accessToken As String = If(urlParts.Length = 2, urlParts(1), "")

        client.DefaultRequestHeaders.Authorization = New AuthenticationHeaderValue("Bearer", accessToken)

        Return client
    End Function

End Module


''' <summary>
''' A batch holds an array of LogEvent. Each LogEvent carries Properties, which wraps one Evento
''' plus machine, user and application names.
''' </summary>
Public Class LogEvents
    Public Property Events As LogEvent()
End Class

Public Class LogEvent
    Public Property Timestamp As DateTime
    Public Property Level As String
    Public Property Exception As String
    Public Property MessageTemplate As String
    Public Property Properties As Properties
End Class

Public Class Properties
    Public Property Evento As Evento
    Public Property MachineName As String
    Public Property EnvironmentUserName As String
    Public Property Aplicacion As String
End Class

''' <summary>
''' Its fields parallel the header lines that ProcesarEventos writes for a new document key: file to
''' process, company identifier, processed file and configuration, plus the error message and an S3
''' path.
''' </summary>
Public Class Evento
    Public Property Configuracion As String
    Public Property Timestamp As DateTime
    Public Property RutaArchivoProcesar As String
    Public Property DocumentoNumero As String
    Public Property EmpresaIdentificador As String
    Public Property MensajeError As String
    Public Property RutaArchivo As String
    Public Property S3 As String
End Class
