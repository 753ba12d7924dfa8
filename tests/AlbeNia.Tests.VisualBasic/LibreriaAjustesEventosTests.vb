' Covers loading settings, the version check, event logging, the choice of error-log folder and
' the REST clients, using real SQLite, Serilog and HttpListener. PruebasLibreria provides unique
' temporary folders, a free local port and CargarProceso. Any test that reads DatosConfiguracion
' must call CargarProceso first. SumideroEventos captures the logged events so they can be parsed.
' ServidorRest computes each reply from the request, so a passing client must have sent the right
' data.
Imports System.Data.SQLite
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports AlbeNia.BaseDatos
Imports AlbeNia.Libreria
Imports Serilog
Imports Serilog.Core
Imports Xunit

' Part 003 jobs L2-L4. The install root is the test host's folder (Application.StartupPath, under
' Mono the SDK's TestHostNetFramework); MONO_IOMAP=all lets the code's backslash paths reach it.
' Classes that touch the shared settings share the collection "DatosConfiguracion", so they run
' one at a time.
Friend Module PruebasLibreria

    ''' <summary>
    ''' Each call makes a new GUID-named folder, and the caller deletes it when done.
    ''' </summary>
    Friend Function CarpetaNueva() As String
        Dim carpeta As String = Path.Combine(Path.GetTempPath(), "albenia-003-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(carpeta)
        Return carpeta
    End Function

    ''' <summary>
    ''' Binding port 0 lets the system pick a free port; the listener stops at once so ServidorRest
    ''' can bind the same number.
    ''' </summary>
    Friend Function PuertoLibre() As Integer
        Dim escucha As New TcpListener(IPAddress.Loopback, 0)
        escucha.Start()
        Dim puerto As Integer = CType(escucha.LocalEndpoint, IPEndPoint).Port
        escucha.Stop()
        Return puerto
    End Function

    ''' <summary>
    ''' Writes the row into Config\Procesos.db (made from the schema that ships with 003, through the
    ''' connection string RutaPrincipal builds) and loads it with ConsultarProceso.
    ''' </summary>
    Friend Sub CargarProceso(nombre As String, valores As Dictionary(Of Integer, String))
        ' The folder must exist before SQLite can create Procesos.db in it.
        Directory.CreateDirectory(RutaPrincipal.RutaConfig)
        Dim esquema As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Config", "Procesos.sql"))
        ' Answers "table Procesos already exists" once the file has it.
        Call New EjecutarInsertSql().SeleccionarInsert(esquema, RutaPrincipal.ConexionProcesosSQlite)
        Using conexion As New SQLiteConnection(QuitarCaracteresBD.QuitarCaracteresBS(RutaPrincipal.ConexionProcesosSQlite))
            conexion.Open()
            ' Removes any earlier row with this name, so repeated runs leave a single row for
            ' ConsultarProceso to load.
            Using borrar As New SQLiteCommand("DELETE FROM Procesos WHERE nombreProceso = @nombre", conexion)
                borrar.Parameters.AddWithValue("@nombre", nombre)
                borrar.ExecuteNonQuery()
            End Using
            ' The INSERT names no columns, so its 361 values, @p0 to @p360, must match the table's
            ' columns in number and order.
            Dim marcas As New List(Of String)
            For i = 0 To 360
                marcas.Add("@p" & i)
            Next
            Using insertar As New SQLiteCommand("INSERT INTO Procesos VALUES (" & String.Join(",", marcas) & ")", conexion)
                For i = 0 To 360
                    ' Position 0 is the process name; every other position takes its value from
                    ' valores or "". For example, {97, "/tmp/copias"} fills column 97.
                    insertar.Parameters.AddWithValue("@p" & i, If(i = 0, nombre, If(valores.ContainsKey(i), valores(i), "")))
                Next
                insertar.ExecuteNonQuery()
            End Using
        End Using
        ' Loads the row just written into DatosConfiguracion, where the tests read it by position.
        Call New ConsultarProcesoNRA().ConsultarProceso(nombre)
    End Sub

End Module

''' <summary>Keeps the message of every Serilog event (GuardarEventos logs its JSON as the message).</summary>
Friend Class SumideroEventos
    Implements ILogEventSink
    ''' <summary>
    ''' Serilog may emit from more than one thread, so Emit adds to this list under a lock.
    ''' </summary>
    Friend ReadOnly Mensajes As New List(Of String)

    Public Sub Emit(logEvent As Serilog.Events.LogEvent) Implements ILogEventSink.Emit
        SyncLock Mensajes
            ' Keeps the template text rather than a rendered message, so the JSON reaches the test
            ' unchanged.
            Mensajes.Add(logEvent.MessageTemplate.Text)
        End SyncLock
    End Sub
End Class

''' <summary>
''' The payload both sides use: the clients under test send and read it, and ServidorRest builds its
''' replies from it with System.Text.Json.
''' </summary>
Public Class Articulo
    Public Property Codigo As Integer
    Public Property Nombre As String
End Class

<Collection("DatosConfiguracion")>
Public Class LibreriaAjustesEventosTests

    <Fact>
    Public Sub ConsultarProceso_CargaLaFilaPorPosicionYLasConsultasPorNombreLaEncuentran()
        Dim tags As String = RutaPrincipal.RutaConfigOFacturaElectronicaVPTags
        Directory.CreateDirectory(Path.GetDirectoryName(tags.Replace("\", "/")))
        ' Worked example: the lines "@FAD05 1" and "@FAB10 SETT" must come back as "&|@FAD05
        ' 1&|@FAB10 SETT", with each line prefixed by "&|" and joined.
        File.WriteAllText(tags, "@FAD05 1" & vbCrLf & "@FAB10 SETT")
        Try
            CargarProceso("PruebaAjustes", New Dictionary(Of Integer, String) From {
                {1, "True"}, {52, "."}, {97, "/tmp/copias"}, {310, "True"}, {351, "FEVP"}})

            Assert.Equal(361, DatosConfiguracion.Count)
            Assert.Equal("PruebaAjustes", DatosConfiguracion(0))
            Assert.Equal("/tmp/copias", DatosConfiguracion(97))
            Assert.Equal("", DatosConfiguracion(52))      ' "." reads as empty
            Assert.Equal(False, DatosConfiguracion(3))   ' a blank check box gets its default
            Assert.Equal("&|@FAD05 1&|@FAB10 SETT", DatosConfiguracion(327))   ' FEVP takes its tags from the file

            ' The SQL that reads columns by name sees the same positions.
            Dim consultar As New ConsultarProcesoNRA()
            ' Position 351 holds "FEVP", so the process is listed for that value and not for
            ' "NEVP".
            Assert.Contains("PruebaAjustes", consultar.CargarArchivoParametrosEjecucionProceso("FEVP"))
            Assert.DoesNotContain("PruebaAjustes", consultar.CargarArchivoParametrosEjecucionProceso("NEVP"))
            Assert.Contains("PruebaAjustes", CType(consultar.CargarArchivoParametrosEjecucionProcesoTS(), ArrayList).Cast(Of String)())
        Finally
            File.Delete(tags)
        End Try
    End Sub

    <Fact>
    Public Sub ValidarVersionNRA_CuentaLasColumnasDeProcesos()
        ' Only the name is filled in; CargarProceso writes 361 values, positions 0 to 360, and the
        ' version text must end with " / 360".
        CargarProceso("PruebaVersion", New Dictionary(Of Integer, String))
        Dim version As String = New ValidarVersionNRA().ValidarVersionNRA()
        Assert.StartsWith("NRA ", version)
        Assert.EndsWith(" / 360", version)
    End Sub

    <Fact>
    Public Sub ProcesarEventos_GuardarEventosEscribeUnJsonPorDocumento()
        Dim carpeta As String = CarpetaNueva()
        Dim sumidero As New SumideroEventos()
        Dim anterior As ILogger = Log.Logger
        ' Swaps the global logger for one that writes only to the sink; Finally puts the old one
        ' back so other tests keep theirs.
        Log.Logger = New LoggerConfiguration().WriteTo.Sink(sumidero).CreateLogger()
        Try
            ' Position 96 is the base folder, so the event's RutaArchivo is expected at
            ' carpeta/Procesados/FAC-77.txt.
            CargarProceso("PruebaEventos", New Dictionary(Of Integer, String) From {{96, carpeta}})
            Dim eventos As New ProcesarEventos()
            ' Starts document "FAC-77_x" for company 900123; the logged DocumentoNumero is
            ' expected as "FAC77", the part before "_" without its hyphen.
            eventos.ProcesarEventos(RutaPrincipal.EventoInicio, "/entrada/FAC-77.txt", "FAC-77_x", "", "inicio", "", "", "", "", "", "", "900123")
            ' A caller that only knows the document being processed files its error under it.
            eventos.ProcesarEventos(RutaPrincipal.EventoError, "", DocumentoIndiceAProcesar & "_ _ _ _", "", "falla del documento")

            ' Writing the events must return False and leave dictGuardarEventoProcesamiento empty.
            Assert.False(New GuardarEventos().EscribirEventos("Eventos|True"))
            Assert.Empty(dictGuardarEventoProcesamiento)

            ' Exactly one logged message names FAC77, and its level is Error. It carries both the
            ' start data and the error text, so both calls were filed under the same document.
            Dim json = Newtonsoft.Json.Linq.JObject.Parse(sumidero.Mensajes.Single(Function(m) m.Contains("FAC77")))
            Assert.Equal("Error", json("Level").ToString())
            Dim evento = json("Properties")("Evento")
            Assert.Equal("FAC77", evento("DocumentoNumero").ToString())
            Assert.Equal("PruebaEventos", evento("Configuracion").ToString())
            Assert.Equal("/entrada/FAC-77.txt", evento("RutaArchivoProcesar").ToString())
            Assert.Equal("900123", evento("EmpresaIdentificador").ToString())
            Assert.Equal(Path.Combine(carpeta, "Procesados", "FAC-77.txt"), evento("RutaArchivo").ToString())
            Assert.Contains("falla del documento", evento("MensajeError").ToString())
        Finally
            Log.Logger = anterior
            Directory.Delete(carpeta, True)
        End Try
    End Sub

    <Fact>
    Public Sub EscribirError_UsaLaCarpetaDeRutaLogIniOConfigOMSAWSSiNoExiste()
        Dim carpeta As String = CarpetaNueva()
        Dim ini As String = RutaPrincipal.RutaConfigOConfigMSAWS & "RutaLog.ini"
        ' A GUID in the log name means no older file adds lines, so Single() sees only this test's
        ' line.
        Dim nombre As String = "PruebaLog" & Guid.NewGuid().ToString("N")
        Directory.CreateDirectory(RutaPrincipal.RutaConfigOConfigMSAWS)
        Try
            File.WriteAllText(ini, carpeta)
            Call New EscribirArchivosLogs().EscribirError("falla uno", nombre)
            Assert.EndsWith(" falla uno", File.ReadAllLines(Path.Combine(carpeta, nombre & ".txt")).Single())

            ' Pointing RutaLog.ini at a folder that does not exist makes EscribirError write into
            ' the RutaConfigOConfigMSAWS folder instead.
            File.WriteAllText(ini, Path.Combine(carpeta, "no-existe"))
            Call New EscribirArchivosLogs().EscribirError("falla dos", nombre)
            Assert.EndsWith(" falla dos", File.ReadAllLines(RutaPrincipal.RutaConfigOConfigMSAWS & nombre & ".txt").Single())
        Finally
            File.Delete(ini)
            File.Delete(RutaPrincipal.RutaConfigOConfigMSAWS & nombre & ".txt")
            Directory.Delete(carpeta, True)
        End Try
    End Sub

    ''' <summary>Answers the routes the REST clients call, computing each reply from the request.</summary>
    Private Shared Function ServidorRest(puerto As Integer) As HttpListener
        Dim servidor As New HttpListener()
        servidor.Prefixes.Add("http://127.0.0.1:" & puerto & "/")
        servidor.Start()
        Dim hilo As New Thread(
            Sub()
                While servidor.IsListening
                    Dim contexto As HttpListenerContext
                    Try
                        ' GetContext throws once servidor.Close() stops the listener, which ends
                        ' the loop.
                        contexto = servidor.GetContext()
                    Catch
                        Exit While
                    End Try
                    Dim cuerpo As Byte()
                    Using memoria As New MemoryStream()
                        ' The whole body is read before routing, because the POST routes build
                        ' their reply from it.
                        contexto.Request.InputStream.CopyTo(memoria)
                        cuerpo = memoria.ToArray()
                    End Using
                    Dim ruta As String = contexto.Request.Url.AbsolutePath
                    Dim respuesta As String = Nothing
                    If ruta.StartsWith("/api/articulos/") Then
                        ' 15 is the length of "/api/articulos/", so "/api/articulos/7" gives 7.
                        Dim codigo As Integer = CInt(ruta.Substring(15))
                        respuesta = Text.Json.JsonSerializer.Serialize(New Articulo With {.Codigo = codigo, .Nombre = "Articulo " & codigo})
                    ElseIf ruta = "/api/articulos" Then
                        Dim recibido = Text.Json.JsonSerializer.Deserialize(Of Articulo)(Encoding.UTF8.GetString(cuerpo))
                        ' Adds 1 to Codigo and upper-cases Nombre, so the reply proves which
                        ' object was posted: 1 and "uno" come back as 2 and "UNO".
                        respuesta = Text.Json.JsonSerializer.Serialize(New Articulo With {.Codigo = recibido.Codigo + 1, .Nombre = recibido.Nombre.ToUpper()})
                    ElseIf ruta = "/api/bytes" Then
                        respuesta = Text.Json.JsonSerializer.Serialize(New Articulo With {.Codigo = cuerpo.Length, .Nombre = "bytes"})
                    ElseIf ruta = "/api/1.0/staterow" Then
                        ' Echoes the content type and the body, so the test can check exactly what
                        ' ConsumirRestAPINRW sent.
                        respuesta = "recibido " & contexto.Request.ContentType & " " & Encoding.UTF8.GetString(cuerpo)
                    End If
                    ' Any other route gets status 500 with the body "error".
                    contexto.Response.StatusCode = If(respuesta Is Nothing, 500, 200)
                    Dim salida As Byte() = Encoding.UTF8.GetBytes(If(respuesta, "error"))
                    contexto.Response.OutputStream.Write(salida, 0, salida.Length)
                    contexto.Response.Close()
                End While
            End Sub)
        ' A background thread does not keep the test process alive if Close is never reached.
        hilo.IsBackground = True
        hilo.Start()
        Return servidor
    End Function

    <Fact>
    Public Sub ConsumirRESTApi_Y_ConsumirRestAPINRW_HablanConUnServidorLocal()
        Dim puerto As Integer = PuertoLibre()
        Dim servidor As HttpListener = ServidorRest(puerto)
        Try
            Dim api As New ConsumirRESTApi(New HttpClient With {.BaseAddress = New Uri("http://127.0.0.1:" & puerto & "/")})
            Assert.Equal("Articulo 7", api.GetContent(Of Articulo)("api/articulos/7").Nombre)
            Dim creado = api.PostContent(Of Articulo, Articulo)("api/articulos", New Articulo With {.Codigo = 1, .Nombre = "uno"})
            Assert.Equal(2, creado.Codigo)
            Assert.Equal("UNO", creado.Nombre)
            Assert.Equal(3, api.PostByteArray(Of Articulo)("api/bytes", New Byte() {1, 2, 3}).Codigo)
            Assert.True(api.PostContentNoReturn("api/articulos", New Articulo With {.Nombre = "dos"}))

            ' POST is given only the base address, yet it must reach the staterow route and send
            ' application/json.
            Assert.Equal("recibido application/json {""estado"":1}", New ConsumirRestAPINRW().POST("http://127.0.0.1:" & puerto, "{""estado"":1}"))
        Finally
            servidor.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ClientesRest_UnaRespuestaFallidaDaNothingYUnServidorQueRechazaDaSuMensaje()
        Dim puerto As Integer = PuertoLibre()
        Dim servidor As HttpListener = ServidorRest(puerto)
        Try
            Dim api As New ConsumirRESTApi(New HttpClient With {.BaseAddress = New Uri("http://127.0.0.1:" & puerto & "/")})
            ' "api/otra" has no route, so the server answers 500: GetContent gives Nothing,
            ' PostContentNoReturn gives False, and GetContentString throws.
            Assert.Null(api.GetContent(Of Articulo)("api/otra"))
            Assert.False(api.PostContentNoReturn("api/otra", New Articulo()))
            Assert.Throws(Of HttpRequestException)(Function() api.GetContentString("api/otra"))
        Finally
            servidor.Close()
        End Try

        ' Nothing listens there any more: the error text comes back in place of the body.
        Dim respuesta As String = New ConsumirRestAPINRW().POSTCompleto("http://127.0.0.1:" & puerto & "/api", "{}")
        Assert.False(String.IsNullOrEmpty(respuesta))
        Assert.DoesNotContain("recibido", respuesta)
    End Sub

End Class
