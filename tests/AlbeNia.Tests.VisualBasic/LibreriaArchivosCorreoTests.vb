' Integration tests that drive the library's file, report, mail and transfer jobs against real
' folders, databases and network servers, then check the files and messages each job leaves
' behind. Each test builds its inputs in a new folder and loads the process settings. It then
' calls one library entry point, inspects what it produced and removes its own files in a Finally
' block, so a failed assertion still cleans up. BaseSQLite and the SMTP sink are the local helpers
' that give the report and mail tests a data source and a receiving server. The collection
' attribute keeps these tests from running in parallel with the PDF tests, which rewrite the same
' global settings list.
Imports System.Data.SQLite
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports AlbeNia.BaseDatos
Imports AlbeNia.Libreria
Imports MySqlConnector
Imports NPOI.HSSF.UserModel
Imports Xunit

' Part 003 jobs L5-L8. The FTP and SFTP servers are Debian's vsftpd (127.0.0.1:2121, anonymous,
' rooted at $ALBENIA_SERVICIOS/ftp) and sshd (127.0.0.1:22), started by tests/servicios.sh; the SMTP
' sink and the events database (SQLite, or MariaDB on 127.0.0.1:3306) are made here.
<Collection("DatosConfiguracion")>
Public Class LibreriaArchivosCorreoTests

    ''' <summary>
    ''' The fallback folder is used only when the variable is unset. Tests write files straight into
    ''' this tree and then expect the FTP jobs to see or change them, so it has to be the directory
    ''' the server serves.
    ''' </summary>
    Private Shared ReadOnly RaizFtp As String = Path.Combine(If(Environment.GetEnvironmentVariable("ALBENIA_SERVICIOS"), "/tmp/albenia-servicios"), "ftp")
    ''' <summary>
    ''' No database is named, so the same string can run CREATE DATABASE and DROP DATABASE. The
    ''' grouped-report test appends a Database clause for its own tables.
    ''' </summary>
    Private Const MariaDB As String = "MySQL|Server=127.0.0.1;Port=3306;Uid=albenia;Pwd=albenia;"

    ''' <summary>A plain SQLite file with one table, its rows given as parameters.</summary>
    Private Shared Function BaseSQLite(carpeta As String, crear As String, insertar As String, ParamArray filas As Object()()) As String
        ' The file is always datos.db in the given folder, so two calls on one folder share a
        ' file. The prefixed string is returned for library calls, while the driver connection
        ' below gets it through QuitarCaracteresBD.QuitarCaracteresBS first.
        Dim conexion As String = "SQlite|Data Source=" & Path.Combine(carpeta, "datos.db") & ";Version=3;"
        ' The table is made through the library, and the test stops at once if that call returns
        ' anything but an empty string, which these tests read as success.
        Assert.Equal("", New EjecutarInsertSql().SeleccionarInsert(crear, conexion))
        Using sql As New SQLiteConnection(QuitarCaracteresBD.QuitarCaracteresBS(conexion))
            sql.Open()
            For Each fila In filas
                ' Each row gets its own command, and its values bind by position to @p0, @p1 and
                ' so on. The insert text must therefore name as many parameters as each row has
                ' values.
                Using comando As New SQLiteCommand(insertar, sql)
                    For i = 0 To fila.Length - 1
                        comando.Parameters.AddWithValue("@p" & i, fila(i))
                    Next
                    comando.ExecuteNonQuery()
                End Using
            Next
        End Using
        Return conexion
    End Function

    ''' <summary>
    ''' Three files get last-write times one day apart, in the order c.txt, sub/a.txt,
    ''' b.txtProcesando4242. The expected order c, a, b shows oldest-first sorting across
    ''' subfolders. The third entry shows that a name with a Procesando suffix and digits is listed
    ''' again under its plain name.
    ''' </summary>
    <Fact>
    Public Sub ListarArchivosAProcesar_DevuelveLosMasAntiguosPrimeroYRecuperaLosProcesando()
        Dim entrada As String = CarpetaNueva()
        Try
            CargarProceso("PruebaListar", New Dictionary(Of Integer, String) From {{30, entrada}})
            Directory.CreateDirectory(Path.Combine(entrada, "sub"))
            Dim nombres = {"c.txt", Path.Combine("sub", "a.txt"), "b.txtProcesando4242"}
            For i = 0 To nombres.Length - 1
                ' Each file holds its own starting name as text, which later proves that b.txt is
                ' the renamed file and not a new one.
                File.WriteAllText(Path.Combine(entrada, nombres(i)), nombres(i))
                File.SetLastWriteTime(Path.Combine(entrada, nombres(i)), New Date(2020, 1, 1).AddDays(i))
            Next

            Dim lista = New ListarArchivos().ListarArchivosAProcesar()
            Assert.Equal({"c.txt", "a.txt", "b.txt"}, lista.Select(Function(a) Path.GetFileName(a)).ToArray())
            Assert.Equal("b.txtProcesando4242", File.ReadAllText(Path.Combine(entrada, "b.txt")))
        Finally
            Directory.Delete(entrada, True)
        End Try
    End Sub

    ''' <summary>
    ''' MoverArchivo must replace an existing destination. MoverYCopiarArchivo copies the file into
    ''' its third argument under its current name before moving it to the new name.
    ''' </summary>
    <Fact>
    Public Sub MoverYBuscarArchivos_ReemplazanElDestinoYEncuentranEnSubcarpetas()
        Dim carpeta As String = CarpetaNueva()
        Try
            Dim origen = Path.Combine(carpeta, "origen.txt"), destino = Path.Combine(carpeta, "destino.txt")
            File.WriteAllText(origen, "nuevo")
            File.WriteAllText(destino, "viejo")
            MoverYEliminarArchivos.MoverArchivo(origen, destino)
            Assert.False(File.Exists(origen))
            Assert.Equal("nuevo", File.ReadAllText(destino))

            Directory.CreateDirectory(Path.Combine(carpeta, "a", "b"))
            ' Trace: destino.txt is copied to a/destino.txt and then moved to a/b/final.txt, which
            ' leaves nothing at the top level.
            MoverYEliminarArchivos.MoverYCopiarArchivo(destino, Path.Combine(carpeta, "a", "b", "final.txt"), Path.Combine(carpeta, "a"))
            Assert.False(File.Exists(destino))
            Assert.Equal("nuevo", File.ReadAllText(Path.Combine(carpeta, "a", "destino.txt")))   ' copied there before the move
            Dim encontrado As String = New BuscarArchivo().SearchFile(New DirectoryInfo(carpeta), "final.txt")
            ' The expected value joins the last part with a literal backslash, because that is how
            ' SearchFile builds its result whatever the platform separator.
            Assert.Equal(Path.Combine(carpeta, "a", "b") & "\final.txt", encontrado)
            Assert.Equal("nuevo", File.ReadAllText(encontrado))
            ' A name found nowhere gives an empty string, not Nothing.
            Assert.Equal("", New BuscarArchivo().SearchFile(New DirectoryInfo(carpeta), "ninguno.txt"))
        Finally
            Directory.Delete(carpeta, True)
        End Try
    End Sub

    <Fact>
    Public Sub EscribirArchivoDesdeDataset_UneLasFilasConBarrasYRecurreAlUltimoArchivoSiFalla()
        Dim carpeta As String = CarpetaNueva()
        Try
            CargarProceso("PruebaDataSet", New Dictionary(Of Integer, String) From {{31, carpeta}})
            ' The first row has a "|" inside a value and a CRLF inside the note, and the second
            ' has an empty note. Together they exercise how each value is cleaned before the row
            ' is joined.
            Dim conexion = BaseSQLite(carpeta, "CREATE TABLE Facturas (numero INTEGER, cliente TEXT, nota TEXT)", "INSERT INTO Facturas VALUES (@p0, @p1, @p2)",
                                      New Object() {1, "Ana|Bea", "linea1" & vbCrLf & "linea2"}, New Object() {2, "Cruz", ""})
            Dim escribir As New EscribirArchivosDesdeDataSet()
            ' Trace of the output name: "lote.txt" with "FE7" and "0" becomes lote_FE7_0.txt, the
            ' two extra arguments joined to the base name with underscores ahead of the extension.
            Dim filas = escribir.EscribirArchivoDesdeDataset(conexion, "SELECT * FROM Facturas ORDER BY numero", "lote.txt", "FE7", "0")
            ' Each row becomes one string of its columns joined by "|". The "|" in "Ana|Bea" turns
            ' into a space, the CRLF in the note collapses to one space, and the empty note leaves
            ' a trailing "|".
            Assert.Equal(New Object() {"1|Ana Bea|linea1 linea2", "2|Cruz|"}, filas.ToArray())
            Dim archivo As String = Path.Combine(carpeta, "lote_FE7_0.txt")
            Assert.Equal({"1|Ana Bea|linea1 linea2", "2|Cruz|"}, File.ReadAllLines(archivo))

            ' A failed query answers with the rows written last time.
            Assert.Equal(New Object() {"1|Ana Bea|linea1 linea2", "2|Cruz|"}, escribir.EscribirArchivoDesdeDataset(conexion, "SELECT * FROM NoExiste", "lote.txt", "FE7", "0").ToArray())
            ' With a base name never written before there are no earlier rows to fall back on, so
            ' the failure comes back as a single entry starting with "Error: ".
            Assert.StartsWith("Error: ", escribir.EscribirArchivoDesdeDataset(conexion, "SELECT * FROM NoExiste", "otro.txt", "FE7", "0")(0))
        Finally
            Directory.Delete(carpeta, True)
        End Try
    End Sub

    <Fact>
    Public Sub ConcatenarArchivosHilos_UneControlPrologoYDatosEnUnPsPorIndice()
        Dim carpeta As String = CarpetaNueva()
        Try
            Directory.CreateDirectory(Path.Combine(carpeta, "control"))
            File.WriteAllText(Path.Combine(carpeta, "control", "Control.ps"), "%!PS control")
            File.WriteAllText(Path.Combine(carpeta, "Prologo.ps"), "%prologo")
            ' The control file sits in its own subfolder and the prologue is a plain file. Both
            ' are read into every generated .ps file.
            CargarProceso("PruebaConcatenar", New Dictionary(Of Integer, String) From {
                {31, carpeta}, {32, Path.Combine(carpeta, "control", "Control.ps")}, {91, Path.Combine(carpeta, "Prologo.ps")}, {242, "2"}})
            For Each indice In {"A1", "A2", "A3"}
                File.WriteAllText(Path.Combine(carpeta, indice & ".txt"), indice)
            Next

            ' The index, second and fourth lists line up by position, so A2 pairs with d2 and
            ' "@DATOS 2".
            Dim resultado = New ConcatenarArchivos().ConcatenarArchivosHilos(New ArrayList From {"A1", "A2", "A3"}, New ArrayList, New ArrayList From {"d1", "d2", "d3"},
                                                                            New ArrayList From {"@DATOS 1", "@DATOS 2", "@DATOS 3"}, False, New ArrayList)

            ' Each index yields "<index>.ps&<second-list entry>& & & &", and the entries are
            ' joined by "|" in input order. For example, A2 gives A2.ps&d2& & & &.
            Assert.Equal("A1.ps&d1& & & &|A2.ps&d2& & & &|A3.ps&d3& & & &", resultado)
            ' A2.ps holds the control text, then the prologue, then the data line, each followed
            ' by CRLF, with one extra blank line between the prologue and the data.
            Assert.Equal("%!PS control" & vbCrLf & "%prologo" & vbCrLf & vbCrLf & "@DATOS 2" & vbCrLf, File.ReadAllText(Path.Combine(carpeta, "A2.ps")))
            Assert.Empty(Directory.GetFiles(carpeta, "*.txt"))                               ' inputs are removed
            Assert.Single(Directory.GetFiles(Path.Combine(carpeta, "control")))              ' and so are the per-thread copies
        Finally
            Directory.Delete(carpeta, True)
        End Try
    End Sub

    <Fact>
    Public Sub CrearArchivoExcelEventos_Sencillo_EscribeLaHojaDelMesConLosEventos()
        Dim carpeta As String = CarpetaNueva()
        Try
            ' Every event is dated today as yyyy-MM-dd, so all of them fall in the month that
            ' names both the sheet and the report file.
            Dim hoy As String = Date.Now.ToString("yyyy-MM-dd")
            ' Two rows belong to PruebaExcel: one sent, and one with "Sin Correo." as its error
            ' and "-" as its email. The third row belongs to another process.
            Dim conexion = BaseSQLite(carpeta, "CREATE TABLE EventosCorreo (configuracion TEXT, TipoProcesamiento TEXT, Fecha TEXT, mensajeError TEXT, nit TEXT, nombreCliente TEXT, archivoProcesado TEXT, email TEXT)",
                                      "INSERT INTO EventosCorreo VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7)",
                                      New Object() {"PruebaExcel", "Correo", hoy, "", "900", "Ana", "FE1.pdf", "ana@prueba.local"},
                                      New Object() {"PruebaExcel", "Correo", hoy, "Sin Correo.", "800", "Bea", "FE2.pdf", "-"},
                                      New Object() {"OtroProceso", "Correo", hoy, "", "700", "Cruz", "FE3.pdf", "cruz@prueba.local"})
            CargarProceso("PruebaExcel", New Dictionary(Of Integer, String) From {
                {34, carpeta & "/"}, {226, conexion}, {229, "EventosCorreo"},
                {278, "Todos" & vbCrLf & "Estado,Nit,Cliente,Fecha,Archivo,Email" & vbCrLf & vbCrLf & "Reporte" & vbCrLf & "Sencillo"}})

            ' The simple layout is given an empty input-file name.
            Call New CrearArchivoExcelEventos().EscribirEventosAExcel("")

            ' The file name runs the prefix, the year and this month text together with no
            ' separator. The sheet inside carries the same month text.
            Dim mes As String = New ConvertirFechas().ConvertirFechaALetrasIngles(Date.Now.Month)
            Using archivo = File.OpenRead(Path.Combine(carpeta, "Reporte" & Date.Now.Year & mes & ".xls"))
                Dim hoja = New HSSFWorkbook(archivo).GetSheet(mes)
                ' Row 6 is the header row, with the error heading in cell 7, and the events start
                ' at row 7 in insertion order.
                Assert.Equal("Error", hoja.GetRow(6).GetCell(7).StringCellValue)
                Assert.Equal("Sent", hoja.GetRow(7).GetCell(1).StringCellValue)
                Assert.Equal("ana@prueba.local", hoja.GetRow(7).GetCell(6).StringCellValue)
                ' Bea's row has no address, so it shows "Not Sent", and its error cell reads
                ' "Without mail" instead of the stored "Sin Correo.".
                Assert.Equal("Not Sent", hoja.GetRow(8).GetCell(1).StringCellValue)
                Assert.Equal("Without mail", hoja.GetRow(8).GetCell(7).StringCellValue)
                Assert.Null(hoja.GetRow(9))   ' other processes stay out
            End Using
        Finally
            Directory.Delete(carpeta, True)
        End Try
    End Sub

    <Fact>
    Public Sub CrearArchivoExcelEventos_Agrupado_EscribeUnaHojaPorCicloDesdeMariaDB()
        ' A random database name keeps this run's table apart from any other run or leftover.
        Dim baseDatos As String = "albenia_003_" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' The six-digit token ties the data together: it starts every ZIP name, sits between the
        ' underscores of the file name handed to the report, and names the expected .xls.
        Dim mes As String = New Random().Next(100000, 999999).ToString()
        ' The expected path joins the library's install and temp parts with a backslash, the same
        ' way the report is expected to place it.
        Dim salida As String = RutaPrincipal.RutaInstalacion & RutaPrincipal.RutaTemp & "\" & mes & ".xls"
        Assert.Equal("", New EjecutarInsertSql().SeleccionarInsert("CREATE DATABASE " & baseDatos, MariaDB))
        Try
            Dim conexion As String = MariaDB & "Database=" & baseDatos & ";"
            Assert.Equal("", New EjecutarInsertSql().SeleccionarInsert("CREATE TABLE Eventos (tipoProcesamiento VARCHAR(40), configuracion VARCHAR(40), fecha VARCHAR(20), archivoZIP VARCHAR(40), archivoProcesado VARCHAR(80), numeroDocumento VARCHAR(20), ciclo VARCHAR(20), fechaInicio VARCHAR(20), mensajeError VARCHAR(200), email VARCHAR(80), nombreCliente VARCHAR(80), nit VARCHAR(20), archivoAProcesar VARCHAR(80))", conexion))
            Using sql As New MySqlConnection(QuitarCaracteresBD.QuitarCaracteresBS(conexion))
                sql.Open()
                ' Each tuple is ciclo, email and error: two events in ciclo 07, one of them
                ' without mail, and one failed send in ciclo 12.
                For Each fila In {({"07", "ana@prueba.local", ""}), ({"07", "-", ""}), ({"12", "bea@prueba.local", "Error al enviar correo"})}
                    ' @email fills both the email column and the last column of the row.
                    Using comando As New MySqlCommand("INSERT INTO Eventos VALUES ('Correo', 'PruebaAgrupado', '2024-05-01', @zip, 'FE.pdf', '1', @ciclo, '', @error, @email, 'Cliente', '900', @email)", sql)
                        comando.Parameters.AddWithValue("@zip", mes & fila(0) & ".7z")
                        comando.Parameters.AddWithValue("@ciclo", "CICLO " & fila(0))
                        comando.Parameters.AddWithValue("@email", fila(1))
                        comando.Parameters.AddWithValue("@error", fila(2))
                        comando.ExecuteNonQuery()
                    End Using
                Next
            End Using
            ' Unlike the simple report, the line that held "Reporte" is blank here and the layout
            ' line reads "Agrupado".
            CargarProceso("PruebaAgrupado", New Dictionary(Of Integer, String) From {
                {226, conexion}, {229, "Eventos"}, {278, "Correo" & vbCrLf & "Estado,Nit,Cliente,Fecha,Archivo,Email" & vbCrLf & vbCrLf & vbCrLf & "Agrupado"}})
            ' The temp folder has to exist before the workbook can be written into it.
            Directory.CreateDirectory(RutaPrincipal.RutaInstalacion & RutaPrincipal.RutaTemp)

            Call New CrearArchivoExcelEventos().EscribirEventosAExcel("Facturas-Lote_" & mes & "_a.txt")

            Using archivo = File.OpenRead(salida)
                Dim libro As New HSSFWorkbook(archivo)
                ' One sheet is made per ciclo, named by its value, in the order CICLO 07, CICLO
                ' 12.
                Assert.Equal({"CICLO 07", "CICLO 12"}, Enumerable.Range(0, libro.NumberOfSheets).Select(Function(i) libro.GetSheetName(i)).ToArray())
                Assert.Equal("Enviado", libro.GetSheet("CICLO 07").GetRow(7).GetCell(1).StringCellValue)
                Assert.Null(libro.GetSheet("CICLO 07").GetRow(8))   ' rows without mail stay out
                ' The grouped layout writes Spanish statuses. The ciclo 12 row counts as not sent
                ' because of its error message, even though it has an address.
                Assert.Equal("No Enviado", libro.GetSheet("CICLO 12").GetRow(7).GetCell(1).StringCellValue)
            End Using
        Finally
            ' The result of the cleanup DROP is not asserted, so a failed drop never hides the
            ' test's own failure.
            File.Delete(salida)
            Call New EjecutarInsertSql().SeleccionarInsert("DROP DATABASE " & baseDatos, MariaDB)
        End Try
    End Sub

    <Fact>
    Public Sub CrearArchivoExcelRalmeVio_EscribeLasHojasLogisticaYDespachos()
        Dim carpeta As String = CarpetaNueva()
        Try
            CargarProceso("PruebaRalmeVio", New Dictionary(Of Integer, String) From {{34, carpeta}})
            Dim logistico As New DataSet(), despachos As New DataSet()
            Dim tabla = logistico.Tables.Add("EjecucionSelect")
            For Each columna In {"numeroPedido", "numeroFactura", "Observaciones2", "cliente", "fechaHoraGeneradoPedido", "fechaHoraInicioAlistamientoPedido",
                                 "fechaHoraTerminaAlistamientoPedido", "fechaHoraDespacho", "fechaHoraFacturacion", "ciudad", "zona", "Observaciones"}
                tabla.Columns.Add(columna)
            Next
            ' The single logistics row has a generation timestamp with a date and a time separated
            ' by a space, three blank intermediate timestamps, and the note in the last column.
            tabla.Rows.Add("PED-1", "FE-1", "", "Cliente Uno", "2024-05-01 08:30", "", "", "", "2024-05-02 10:00", "Cali", "Sur", "URGENTE")
            ' The dispatch set holds only an empty table with the expected name, yet it still
            ' yields the second sheet.
            despachos.Tables.Add("EjecucionSelect")

            Dim ruta As String = New CrearArchivoExcelRalmeVio().EscribirEventosAExcel(logistico, despachos, "Importadora")

            ' The workbook lands in a subfolder named for the current year, with the parts joined
            ' by backslashes.
            Assert.StartsWith(carpeta & "\" & Date.Now.Year & "\", ruta)
            Using archivo = File.OpenRead(ruta)
                Dim libro As New HSSFWorkbook(archivo)
                Assert.Equal("Reporte Despachos", libro.GetSheetName(1))
                Dim fila = libro.GetSheet("Reporte Logistico").GetRow(3)
                Assert.Equal("PED-1", fila.GetCell(1).StringCellValue)
                ' "2024-05-01 08:30" is split at the space, with the date in cell 5 and the time
                ' in cell 6.
                Assert.Equal("2024-05-01", fila.GetCell(5).StringCellValue)
                Assert.Equal("08:30", fila.GetCell(6).StringCellValue)
                Assert.Equal("URGENTE", fila.GetCell(17).StringCellValue)
                Assert.Equal("ACTIVO", fila.GetCell(18).StringCellValue)
            End Using
        Finally
            Directory.Delete(carpeta, True)
        End Try
    End Sub

    ''' <summary>
    ''' A plain SMTP sink on a free local port: takes each message and keeps its envelope and text.
    ''' </summary>
    Private Shared Function SumideroSmtp(recibidos As List(Of String)) As Integer
        ' Port 0 lets the operating system pick a free port, and the real one is read back once
        ' Start has bound it.
        Dim escucha As New TcpListener(IPAddress.Loopback, 0)
        escucha.Start()
        ' One background thread serves a single connection and then stops listening, so each call
        ' to SumideroSmtp handles one mail session.
        Dim hilo As New Thread(
            Sub()
                Using cliente = escucha.AcceptTcpClient(), flujo = cliente.GetStream(),
                      lector As New StreamReader(flujo), escritor As New StreamWriter(flujo) With {.AutoFlush = True, .NewLine = vbCrLf}
                    ' SMTP clients wait for the 220 greeting before sending any command, so it
                    ' goes out first.
                    escritor.WriteLine("220 sumidero")
                    Dim mensaje As New Text.StringBuilder()
                    Do
                        Dim linea As String = lector.ReadLine()
                        ' If the client drops without QUIT, ReadLine returns Nothing, and what was
                        ' gathered is still recorded below.
                        If linea Is Nothing Then Exit Do
                        ' Only the first word decides the reply. Every command except DATA and
                        ' QUIT gets a 250 and is recorded whole, which is how MAIL FROM and RCPT
                        ' TO lines end up in the stored text.
                        Dim orden As String = linea.Split(" "c)(0).ToUpperInvariant()
                        If orden = "DATA" Then
                            escritor.WriteLine("354 fin con .")
                            linea = lector.ReadLine()
                            ' Body lines are stored as received until the lone "." that ends DATA,
                            ' with no dot-unstuffing.
                            While linea IsNot Nothing AndAlso linea <> "."
                                mensaje.AppendLine(linea)
                                linea = lector.ReadLine()
                            End While
                            escritor.WriteLine("250 recibido")
                        ElseIf orden = "QUIT" Then
                            escritor.WriteLine("221 adios")
                            Exit Do
                        Else
                            mensaje.AppendLine(linea)
                            escritor.WriteLine("250 sumidero")
                        End If
                    Loop
                    ' The list is locked because the test thread polls it while this thread writes
                    ' to it.
                    SyncLock recibidos
                        recibidos.Add(mensaje.ToString())
                    End SyncLock
                End Using
                escucha.Stop()
            End Sub)
        ' A background thread lets the test process exit even if no client ever connects.
        hilo.IsBackground = True
        hilo.Start()
        Return CType(escucha.LocalEndpoint, IPEndPoint).Port
    End Function

    ''' <summary>Setting 13: the provider's "|" fields as EnviarPorCorreo and OrdenarParametrosEnvio read them.</summary>
    Private Shared Function ProveedorSmtp(puerto As Integer) As String
        ' The eleventh field, "Factura {0}", is a subject pattern whose placeholder becomes the
        ' document number, giving "Subject: Factura FE-1". The seventh and eighth fields are the
        ' sink's host and port.
        Return String.Join("|", {"SMTP", "facturas@prueba.local", "clave", "Facturacion", "", "", "127.0.0.1", puerto.ToString(), "False", "0",
                                 "Factura {0}", "", "Adjuntamos su factura.", "False", "Adjunto", "", "False", "False"})
    End Function

    <Fact>
    Public Sub EnviarPorCorreo_EntregaElMensajeAlServidorSmtpYLoAnotaEnElLog()
        Dim carpeta As String = CarpetaNueva()
        Try
            Dim recibidos As New List(Of String)
            Dim puerto As Integer = SumideroSmtp(recibidos)
            CargarProceso("PruebaCorreo", New Dictionary(Of Integer, String) From {{13, ProveedorSmtp(puerto)}, {31, carpeta}})

            ' Split on "|", the recipient entry gives the address, "-", the document number, "-"
            ' and the client name.
            Call New EnviarCorreos().EnviarPorCorreo(New ArrayList From {"FE-1"}, New ArrayList From {New ArrayList From {"cliente@prueba.local|-|FE-1|-|Ana"}},
                                                     New ArrayList From {"FE-1|x"}, 0, False, New ArrayList)

            ' The sink runs on its own thread, so the test polls up to 50 times at 100 ms, about
            ' five seconds, before requiring exactly one message.
            For i = 1 To 50
                If recibidos.Count > 0 Then Exit For
                Thread.Sleep(100)
            Next
            Dim mensaje As String = recibidos.Single()
            Assert.Contains("MAIL FROM:<facturas@prueba.local>", mensaje)
            Assert.Contains("RCPT TO:<cliente@prueba.local>", mensaje)
            Assert.Contains("Subject: Factura FE-1", mensaje)
            ' The mail log sits in the configured folder and is named after the process, with
            ' underscores around it.
            Dim log As String = File.ReadAllText(Path.Combine(carpeta, "_PruebaCorreo_LogCorreo.txt"))
            Assert.Contains("cliente@prueba.local", log)
            Assert.Contains("Fin Env", log)
        Finally
            Directory.Delete(carpeta, True)
        End Try
    End Sub

    <Fact>
    Public Sub EnviarCorreo_ConUnServidorQueRechazaDevuelveElError()
        Dim carpeta As String = CarpetaNueva()
        Try
            CargarProceso("PruebaCorreoRechazo", New Dictionary(Of Integer, String) From {{31, carpeta}})
            ' The parameters come from the same provider fields as a normal send, but no sink is
            ' started on the port they carry.
            Dim parametros = New OrdenarParametrosEnvio().OrdenarParametrosParaEnvio("cliente@prueba.local|-|FE-2|-|Ana", "FE-2", ProveedorSmtp(PuertoLibre()).Split("|"c), "FE-2|x", 0, False)

            ' A status other than "0" marks the failure. The test then looks for that exact text
            ' in the mail log, so the status is the logged error text.
            Dim estado As String = New EnviarCorreosSmtp().EnviarCorreo(parametros, "SMTP")

            Assert.NotEqual("0", estado)
            Assert.Contains(estado, File.ReadAllText(Path.Combine(carpeta, "_PruebaCorreoRechazo_LogCorreo.txt")))
        Finally
            Directory.Delete(carpeta, True)
        End Try
    End Sub

    <Fact>
    Public Sub ConsultarCorreoCSV_BuscaPorIdentificacionSinSeparadores()
        Dim carpeta As String = CarpetaNueva()
        Try
            Dim csv As String = Path.Combine(carpeta, "correos.csv")
            ' The first line is a header, and each later line holds an identification and an
            ' address separated by "|", matching the column indexes 0 and 1.
            File.WriteAllLines(csv, {"Identificacion y correo", "900.123.456-7|ana@prueba.local", "800|bea@prueba.local"})
            Dim consultar As New ConsultarCorreoCSV()
            ' "9001234567" finds the row stored as "900.123.456-7", so dots and hyphens are
            ' ignored when comparing.
            Assert.Equal("ana@prueba.local", consultar.BuscarEmail("9001234567", csv, 0, 1))
            ' An identification not in the file comes back with "-3" appended instead of an
            ' address.
            Assert.Equal("111-3", consultar.BuscarEmail("111", csv, 0, 1))
            ' A CSV file that doesn't exist yields "-".
            Assert.Equal("-", consultar.BuscarEmail("800", Path.Combine(carpeta, "no-existe.csv"), 0, 1))
        Finally
            Directory.Delete(carpeta, True)
        End Try
    End Sub

    <Fact>
    Public Sub DescargarArchivoDesdeFTP_BajaLosArchivosYLosBorraDelServidor()
        Dim entrada As String = CarpetaNueva()
        Dim nombre As String = "bajada-" & Guid.NewGuid().ToString("N") & ".txt"
        ' The file goes directly into the served tree under a unique name, so concurrent or
        ' repeated runs never pick up each other's files.
        File.WriteAllText(Path.Combine(RaizFtp, "bajada", nombre), "contenido FTP")
        Try
            CargarProceso("PruebaFTP", New Dictionary(Of Integer, String) From {
                {4, "FTP|True|Binario|127.0.0.1|bajada|*|2121|10000|Borrar|x|anonymous|clave"}, {30, entrada}})

            Call New DescargarDesdeFTP().DescargarArchivoDesdeFTP()

            Assert.Equal("contenido FTP", File.ReadAllText(Path.Combine(entrada, nombre)))
            Assert.False(File.Exists(Path.Combine(RaizFtp, "bajada", nombre)))
        Finally
            ' File.Delete does nothing when the file is already gone, so this cleanup runs whether
            ' or not the job removed it.
            File.Delete(Path.Combine(RaizFtp, "bajada", nombre))
            Directory.Delete(entrada, True)
        End Try
    End Sub

    <Fact>
    Public Sub DescargarArchivoDesdeFTP_UnServidorQueRechazaNoBajaNada()
        Dim entrada As String = CarpetaNueva()
        Try
            CargarProceso("PruebaFTPRechazo", New Dictionary(Of Integer, String) From {
                {4, "FTP|True|Binario|127.0.0.1|bajada|*|" & PuertoLibre() & "|3000|Borrar|x|anonymous|clave"}, {30, entrada}})
            Call New DescargarDesdeFTP().DescargarArchivoDesdeFTP()
            ' The job returns without throwing, and nothing reaches the input folder.
            Assert.Empty(Directory.GetFiles(entrada))
        Finally
            Directory.Delete(entrada, True)
        End Try
    End Sub

    <Fact>
    Public Sub SubirArchivoAFTP_SubeLosArchivosAlServidorConfigurado()
        Dim local As String = CarpetaNueva()
        Dim nombre As String = "subida-" & Guid.NewGuid().ToString("N") & ".pdf"
        Try
            File.WriteAllText(Path.Combine(local, nombre), "%PDF-1.4 prueba")
            CargarProceso("PruebaSubir", New Dictionary(Of Integer, String) From {
                {12, "FTP|True|Binario|127.0.0.1|subida/|pdf|2121|10000|x|x|anonymous|clave"}, {97, local},
                {264, "CSV" & vbCrLf & "NombreArchivo=FAC,ORI,.csv,.rsp,.pdf,yyyyMMdd,HHmmss"}})

            ' After the call, the PDF must be readable from the served tree under subida with its
            ' name and content unchanged.
            Call New SubirAFTP().SubirArchivoAFTP(New ArrayList From {"FE-1"}, New ArrayList, New ArrayList From {"FE-1|x"}, New ArrayList From {"@csv SI"})

            Assert.Equal("%PDF-1.4 prueba", File.ReadAllText(Path.Combine(RaizFtp, "subida", nombre)))
        Finally
            File.Delete(Path.Combine(RaizFtp, "subida", nombre))
            Directory.Delete(local, True)
        End Try
    End Sub

    <Fact>
    Public Sub WINSCP_Descargararchivos_RechazaUnServidorSinLaHuellaConfigurada()
        Dim entrada As String = CarpetaNueva()
        Try
            CargarProceso("PruebaSFTP", New Dictionary(Of Integer, String) From {{30, entrada}})
            ' The local sshd answers on 127.0.0.1:22 with its own host key, not the one the code pins.
            Call New DescargarDesdeFTP().WINSCP_Descargararchivos("SFTP|True|Binario|127.0.0.1|/tmp|*|22|10000|x|x|albenia|albenia", New ArrayList From {"x.txt"})
            Assert.Empty(Directory.GetFiles(entrada))
        Finally
            Directory.Delete(entrada, True)
        End Try
    End Sub

End Class
