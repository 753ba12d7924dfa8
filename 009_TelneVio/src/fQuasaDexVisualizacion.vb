' Builds two read-only report grids, one from the Logistica table and one from the Despachos
' table, limited by the range set in the two date pickers. On load, the first line of a config
' file sets the mode: the exact text "Importadora" or anything else. The mode changes the tab
' titles, the filter column list, the SQL text and the grid column layouts. The report button
' calls actualizar, which builds the SQL and may append a LIKE condition from
' seleccionarCondicion. It runs the SQL through ejecutarConsultaSelect and passes each DataSet to
' the two generarDatos methods. Those methods also run one status query per row and log the SQL
' text to a file.
Imports AlbeNia.BaseDatos
Imports AlbeNia.Libreria
Public Class fQuasaDexVisualizacion
    Dim ConsultarProcesos As New ConsultarProcesoNRA
    Dim EjecutarInsertSQL As New EjecutarInsertSql
    Dim LeerArchivos As New LeerArchivos
    ''' <summary>
    ''' Filled from item 99 of RutaPrincipal.DatosConfiguracion as the last step of Load. It stays
    ''' empty if neither config file exists or an earlier Load step throws, and every report query
    ''' uses it.
    ''' </summary>
    Dim conexionSQL As String = ""
    Dim EjecutarSelectSQL As New EjecutarSelectSql
    Dim CrearArchivoExcelImportadora As New CrearArchivoExcelRalmeVio
    Dim Mensaje As String = ""
    ''' <summary>
    ''' Starts as "Distribuidora" and is replaced by the first line of the config file. Every branch
    ''' compares it only with "Importadora", so the default and any other text take the
    ''' non-Importadora layout.
    ''' </summary>
    Dim Empresa As String = "Distribuidora"
    Dim FacturaEstado As Boolean = False
    ''' <summary>
    ''' Lines of the config file read in Load. Item 0 sets Empresa and item 1 is passed to
    ''' ConsultarProceso; no other items are read here.
    ''' </summary>
    Dim archivoLeido As New ArrayList
    ''' <summary>
    ''' Startup: picks a config file, sets the mode and tab texts, fills the filter list and sets
    ''' the connection string. Everything runs inside one Try with an empty Catch, so a failure at
    ''' any step silently skips the remaining steps.
    ''' </summary>
    Private Sub fQuasaDexVisualizacion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Continues only if at least one of the two config paths exists; otherwise Empresa
            ' keeps its default, the filter combo stays empty and conexionSQL stays "".
            If System.IO.File.Exists(RutaPrincipal.RutaConfigOMensajesRalmeVioFijo) = True Or System.IO.File.Exists(RutaPrincipal.RutaConfigOMensajesRalmeVio) Then

                ' When the executable runs from a path containing RutaDebug or "NRAP", the
                ' non-fixed path is read even if only the fixed file exists. A failed read then
                ' lands in the empty Catch below.
                If Application.StartupPath.Contains(RutaPrincipal.RutaDebug) Or Application.StartupPath.Contains("NRAP") Then
                    archivoLeido = LeerArchivos.LeerArchivo(RutaPrincipal.RutaConfigOMensajesRalmeVio, "")
                Else
                    ' Outside those paths the fixed file wins when present, and the non-fixed one
                    ' is the fallback.
                    If System.IO.File.Exists(RutaPrincipal.RutaConfigOMensajesRalmeVioFijo) Then
                        archivoLeido = LeerArchivos.LeerArchivo(RutaPrincipal.RutaConfigOMensajesRalmeVioFijo, "")
                    Else
                        archivoLeido = LeerArchivos.LeerArchivo(RutaPrincipal.RutaConfigOMensajesRalmeVio, "")
                    End If
                End If
                ' Must be set before llenarFiltro runs, because the filter list depends on it.
                Empresa = (archivoLeido.Item(0))
                ' The Importadora branch is empty, so the tab captions set in the designer stay.
                ' Any other mode renames the three tabs.
                If Empresa = "Importadora" Then
                Else
                    tbpRalmeVio.Text = "Comercial Pacifico"
                    tbImportadoraLogistica.Text = "Distribuidora Logistica"
                    tbImportadoraDespachos.Text = "Distribuidora Despachos"
                End If
                ' Fills the combo for whichever tab is selected at load time, normally tab 0.
                llenarFiltro()
                ' The second config line is passed on; the Nothing argument is passed through
                ' unchanged.
                ConsultarProcesos.ConsultarProceso(archivoLeido.Item(1), Nothing)
                ' Set after ConsultarProceso, so an exception there leaves the connection string
                ' empty for every later report.
                conexionSQL = RutaPrincipal.DatosConfiguracion.Item(99)
            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub llenarFiltro()
        Me.cbxFiltro.Items.Clear()
        Me.cbxFiltro.Items.Add("TODO")
        If Empresa = "Importadora" Then
            ' Case 0 is the logistics tab and case 1 the dispatches tab; actualizar applies the
            ' filter only to the query of the tab that is selected.
            Select Case tbcPrincipal.SelectedIndex
                Case 0
                    Me.cbxFiltro.Items.Add("numeroPedido")
                    Me.cbxFiltro.Items.Add("numeroFactura")
                    Me.cbxFiltro.Items.Add("cliente")
                    Me.cbxFiltro.Items.Add("fechaHoraGeneradoPedido")
                    Me.cbxFiltro.Items.Add("ciudad")
                    Me.cbxFiltro.Items.Add("zona")
                    Me.cbxFiltro.Items.Add("Observaciones")
                Case 1
                    Me.cbxFiltro.Items.Add("numeroDocumento")
                    Me.cbxFiltro.Items.Add("fechaDocumento")
                    Me.cbxFiltro.Items.Add("transportadora")
                    Me.cbxFiltro.Items.Add("ciudad")
                    Me.cbxFiltro.Items.Add("cliente")
                    Me.cbxFiltro.Items.Add("tipoEnvio")
                    Me.cbxFiltro.Items.Add("numeroGuia")
                    Me.cbxFiltro.Items.Add("peso")
                    Me.cbxFiltro.Items.Add("unidades")
                    Me.cbxFiltro.Items.Add("vendedor")
                    Me.cbxFiltro.Items.Add("Observaciones")
                Case 2
                Case 3
            End Select
        Else
            Select Case tbcPrincipal.SelectedIndex
                Case 0
                    Me.cbxFiltro.Items.Add("fechaPedido")
                    Me.cbxFiltro.Items.Add("numeroPedido")
                    Me.cbxFiltro.Items.Add("numeroFactura")
                    Me.cbxFiltro.Items.Add("Empresa")
                    Me.cbxFiltro.Items.Add("cliente")
                    Me.cbxFiltro.Items.Add("fechaHoraGeneradoPedido")
                    Me.cbxFiltro.Items.Add("fechaHoraInicioAlistamientoPedido")
                    Me.cbxFiltro.Items.Add("fechaHoraTerminaAlistamientoPedido")
                    Me.cbxFiltro.Items.Add("fechaHoraFacturacion")
                    Me.cbxFiltro.Items.Add("fechaHoraDespacho")
                    Me.cbxFiltro.Items.Add("fechaHoraArchivo")
                    Me.cbxFiltro.Items.Add("fechaHoraRecibidoPedidoConductor")
                    Me.cbxFiltro.Items.Add("fechaHoraDespachoFactura")
                    Me.cbxFiltro.Items.Add("fechaHoraFacturaRecibidaSatisfaccion")
                    Me.cbxFiltro.Items.Add("fechaHoraArchivoFactura")
                    Me.cbxFiltro.Items.Add("ciudad")
                    Me.cbxFiltro.Items.Add("zona")
                    Me.cbxFiltro.Items.Add("Observaciones")
                Case 1
                    Me.cbxFiltro.Items.Add("tipoDocumento")
                    ' Names are qualified with the table because the non-Importadora dispatch
                    ' query joins Logistica, which also has empresa, ciudad, cliente and
                    ' Observaciones columns.
                    Me.cbxFiltro.Items.Add("Despachos.Empresa")
                    Me.cbxFiltro.Items.Add("numeroDocumento")
                    Me.cbxFiltro.Items.Add("fechaDocumento")
                    Me.cbxFiltro.Items.Add("transportadora")
                    Me.cbxFiltro.Items.Add("Despachos.ciudad")
                    Me.cbxFiltro.Items.Add("Despachos.cliente")
                    Me.cbxFiltro.Items.Add("tipoEnvio")
                    Me.cbxFiltro.Items.Add("subtotal")
                    Me.cbxFiltro.Items.Add("costoFlete")
                    Me.cbxFiltro.Items.Add("numeroGuia")
                    Me.cbxFiltro.Items.Add("peso")
                    Me.cbxFiltro.Items.Add("unidades")
                    Me.cbxFiltro.Items.Add("vendedor")
                    Me.cbxFiltro.Items.Add("Despachos.observaciones")
                    Me.cbxFiltro.Items.Add("Despachos.estado")
                    Me.cbxFiltro.Items.Add("causaEstado")
                    Me.cbxFiltro.Items.Add("fechaHoraDespacho")
                    Me.cbxFiltro.Items.Add("fechaHoraDespachoFactura")
                    Me.cbxFiltro.Items.Add("fechaHoraRecibidoPedidoConductor")
                    Me.cbxFiltro.Items.Add("fechaHoraFacturaRecibidaSatisfaccion")
                    Me.cbxFiltro.Items.Add("fechaHoraArchivo")
                    Me.cbxFiltro.Items.Add("fechaHoraArchivoFactura")

                Case 2
                Case 3
            End Select
        End If

    End Sub
    ''' <summary>
    ''' Runs the whole report on the UI thread. actualizar catches its own exceptions, so execution
    ''' nearly always reaches the next lines.
    ''' </summary>
    Private Sub btnGenerarReporte_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGenerarReporte.Click
        Try
            lblMensajes.Text = "Generando reporte... Por Favor Espere"
            actualizar()
            ' Runs after every normal return of actualizar, so it also wipes the error or "Error
            ' al calcular estado" text that actualizar or the grid fillers put in the label.
            lblMensajes.Text = ""
        Catch ex As Exception
            lblMensajes.Text = "El reporte Genero Error  en Boton" & ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Builds and runs the logistics query, then the dispatch query, and fills both grids. It
    ''' collects each SQL text, plus any error message and stack trace, into ArrayStrng, which is
    ''' then written to a log file. An exception in the outer Try skips the rest of the report but
    ''' still reaches the log write.
    ''' </summary>
    Private Sub actualizar()
        Dim conjuntoDatosResultado As DataSet
        Dim sentenciaSQL = ""
        Dim ArrayStrng As New ArrayList
        Dim conjuntoDatosResultado1 As DataSet
        Dim EnvioFechas As String
        Try
            ' Clears only the rows. If a query returns no rows the fill methods do nothing, so the
            ' grid keeps its previous columns and shows no data.
            Me.dgvImportadoraDespachos.Rows.Clear()
            Me.dgvImportadoraLogistica.Rows.Clear()


            ' Assigning the DateTime to a String uses the current culture's text. Keeping what
            ' precedes the first space drops the time part, so text such as d/M/yyyy h:mm:ss
            ' becomes d/M/yyyy before it goes into the SQL literal.
            EnvioFechas = dtpFechaInicial.Value
            If EnvioFechas.Contains(" ") Then
                EnvioFechas = Split(EnvioFechas, " ")(0)
            End If
            Dim EnvioFechasFinal As String = dtpFechaFinal.Value
            If EnvioFechasFinal.Contains(" ") Then
                EnvioFechasFinal = Split(EnvioFechasFinal, " ")(0)
            End If
            sentenciaSQL = ""
            ' Importadora bounds the logistics rows by fechaPedido. The other mode keeps a row if
            ' either the order dispatch or the invoice dispatch falls in the range. BETWEEN
            ' includes both ends.
            If Empresa = "Importadora" Then
                sentenciaSQL = "SELECT fechaPedido,numeroPedido,numeroFactura,Observaciones2,empresa,cliente,fechaHoraGeneradoPedido,fechaHoraInicioAlistamientoPedido,fechaHoraTerminaAlistamientoPedido,fechaHoraFacturacion,fechaHoraDespacho,fechaHoraRecibidoPedidoConductor,fechaHoraFacturaRecibidaSatisfaccion,fechaHoraDespachoFactura,ciudad, zona,Observaciones ,fechaHoraArchivo FROM Logistica Where fechaPedido BETWEEN '" & EnvioFechas & "' AND '" & EnvioFechasFinal & "'"
            Else
                ' Converting to date drops the time, so a dispatch at any hour of the final day
                ' still matches the upper bound.
                sentenciaSQL = "SELECT fechaPedido,numeroPedido,numeroFactura,empresa,cliente,fechaHoraGeneradoPedido,fechaHoraInicioAlistamientoPedido,fechaHoraTerminaAlistamientoPedido,fechaHoraFacturacion,fechaHoraDespacho,fechaHoraRecibidoPedidoConductor,fechaHoraFacturaRecibidaSatisfaccion,fechaHoraDespachoFactura,ciudad, zona,Observaciones ,fechaHoraArchivo,fechaHoraArchivoFactura FROM Logistica Where (convert (date ,fechaHoraDespacho) BETWEEN '" & EnvioFechas & "' AND '" & EnvioFechasFinal & "' OR  convert (date ,fechaHoraDespachoFactura) BETWEEN '" & EnvioFechas & "' AND '" & EnvioFechasFinal & "' )"

            End If

            If Me.tbcPrincipal.SelectedIndex = 0 And Me.txtBuscar.Text <> "" Then
                Select Case Me.cbxFiltro.SelectedItem
                    Case "TODO"
                    Case Else
                        sentenciaSQL &= seleccionarCondicion()
                End Select
            End If
            ' If the call fails, ejecutarConsultaSelect returns Nothing and the .Tables access on
            ' the next line throws. That jumps to the outer Catch and skips the dispatch query.
            conjuntoDatosResultado = ejecutarConsultaSelect(sentenciaSQL)
            ' Fallback: when the date-bounded query finds nothing, the search is retried over all
            ' dates using only the text condition.
            If conjuntoDatosResultado.Tables(0).Rows.Count = 0 Then
                ' The text ends in "Where " and the condition begins with " And ". Together they
                ' give "Where  And col Like '%x%'" with two spaces, which the Replace below turns
                ' into "Where col Like '%x%'". The column list is a superset of both first-pass
                ' lists; the logistics filler ignores the columns its mode does not show.
                sentenciaSQL = "SELECT fechaPedido,numeroPedido,numeroFactura,Observaciones2,empresa,cliente,fechaHoraGeneradoPedido,fechaHoraInicioAlistamientoPedido,fechaHoraTerminaAlistamientoPedido,fechaHoraFacturacion,fechaHoraDespacho,fechaHoraRecibidoPedidoConductor,fechaHoraFacturaRecibidaSatisfaccion,fechaHoraDespachoFactura,ciudad, zona,Observaciones,fechaHoraArchivo,fechaHoraArchivoFactura FROM Logistica Where "
                If Me.tbcPrincipal.SelectedIndex = 0 And Me.txtBuscar.Text <> "" Then
                    Select Case Me.cbxFiltro.SelectedItem
                        Case "TODO"
                        Case Else
                            sentenciaSQL &= seleccionarCondicion()
                    End Select
                End If
                ' Without an appended condition the text still ends in "Where". The query then
                ' fails, and the Nothing that comes back is handled by the inner Try below.
                sentenciaSQL = sentenciaSQL.Replace("Where  And ", "Where ")
                conjuntoDatosResultado = ejecutarConsultaSelect(sentenciaSQL)
            End If
            Try
                ' Only the last logistics SQL text, the fallback one if it ran, is logged.
                ArrayStrng.Add(sentenciaSQL)
                ' Wrapped separately so a failure while filling the logistics grid still lets the
                ' dispatch query run.
                generarDatosImportadoraLogistico(conjuntoDatosResultado)
            Catch ex As Exception

            End Try

            ' The dispatch query is built independently of the logistics result and reuses the
            ' same two trimmed date strings.
            Dim sentenciaSQL1 = ""
            If Empresa = "Importadora" Then
                ' The CASE turns a NULL or empty costoFlete into '0', so the flete formatter in
                ' the dispatch filler receives a value. Rows are bounded by the document date
                ' converted to date.
                sentenciaSQL1 = "SELECT tipoDocumento,empresa,numeroDocumento,fechaDocumento,transportadora,ciudad, cliente,tipoEnvio,subtotal, case  when costoFlete IS NULL then '0'  when costoFlete = '' then '0'  else costoFlete end as costoFlete ,numeroGuia,peso,unidades,vendedor,observaciones,estado,causaEstado,Empacador FROM Despachos Where convert (date ,fechaDocumento) BETWEEN '" & EnvioFechas & "' AND '" & EnvioFechasFinal & "'"
            Else
                ' Two SELECT statements in one batch give two result tables. The first holds
                ' PEDIDO rows bounded by the order dispatch date, the second FACTURA rows bounded
                ' by the invoice dispatch date. The left join matches a Logistica row whose order
                ' number or invoice number equals the document number. Rows are ordered by
                ' numeroDocumento so that repeated joins of the same document are adjacent, which
                ' the non-Importadora dispatch filler relies on.
                sentenciaSQL1 = "SELECT tipoDocumento,Despachos.empresa as empresa ,numeroDocumento,fechaDocumento,transportadora,Despachos.ciudad as ciudad, Despachos.cliente as cliente,tipoEnvio,subtotal, case when costoFlete IS NULL then '0' when costoFlete = '' then '0' else costoFlete end as costoFlete , numeroGuia,peso,unidades,vendedor,Despachos.observaciones,Despachos.estado as estado,causaEstado ,fechaHoraDespacho,fechaHoraDespachoFactura ,fechaHoraRecibidoPedidoConductor,  fechaHoraFacturaRecibidaSatisfaccion,fechaHoraArchivo,fechaHoraArchivoFactura FROM Despachos  left join Logistica on Despachos.numeroDocumento = Logistica.numeroPedido or Despachos.numeroDocumento = Logistica.numeroFactura  Where convert (date ,fechaHoraDespacho) BETWEEN '" & EnvioFechas & "' AND '" & EnvioFechasFinal & "' and tipoDocumento = 'PEDIDO'  order by  numeroDocumento, fechaHoraDespacho, fechaHoraDespachoFactura SELECT tipoDocumento,Despachos.empresa as empresa ,numeroDocumento,fechaDocumento,transportadora,Despachos.ciudad as ciudad, Despachos.cliente as cliente,tipoEnvio,subtotal, case when costoFlete IS NULL then '0' when costoFlete = '' then '0' else costoFlete end as costoFlete , numeroGuia,peso,unidades,vendedor,Despachos.observaciones,Despachos.estado as estado,causaEstado ,fechaHoraDespacho,fechaHoraDespachoFactura ,fechaHoraRecibidoPedidoConductor,  fechaHoraFacturaRecibidaSatisfaccion,fechaHoraArchivo,fechaHoraArchivoFactura FROM Despachos  left join Logistica on Despachos.numeroDocumento = Logistica.numeroPedido or Despachos.numeroDocumento = Logistica.numeroFactura  Where  convert (date ,fechaHoraDespachoFactura) BETWEEN '" & EnvioFechas & "' AND '" & EnvioFechasFinal & "' and tipoDocumento = 'FACTURA' order by  numeroDocumento, fechaHoraDespacho, fechaHoraDespachoFactura"
            End If
            ' The filter is used here only while tab 1 is selected; the fragment is appended at
            ' the end of the whole batch text.
            If Me.tbcPrincipal.SelectedIndex = 1 And Me.txtBuscar.Text <> "" Then
                Select Case Me.cbxFiltro.SelectedItem
                    Case "TODO"
                    Case Else
                        sentenciaSQL1 &= seleccionarCondicion()
                End Select
            End If
            ' The DataSet goes directly to the filler, which reads .Tables on it, so a Nothing
            ' result from a failed query throws into the Catch below.
            conjuntoDatosResultado1 = ejecutarConsultaSelect(sentenciaSQL1)
            generarDatosImportadoraDespachos(conjuntoDatosResultado1)
            ArrayStrng.Add("  -  ")
            ArrayStrng.Add(sentenciaSQL1)
        Catch ex As Exception
            ' The message and stack trace go into the same list as the SQL text, so the log file
            ' also records the failure.
            ArrayStrng.Add(ex.Message)
            ArrayStrng.Add(ex.StackTrace)
            MsgBox(ex.Message)
            lblMensajes.Text = "El reporte Genero Error " & ex.Message
        End Try

        ' Written whether the report succeeded or not. The folder comes from configuration item
        ' 31, and any write error is ignored.
        Try
            EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacion(RutaPrincipal.DatosConfiguracion(31) & "\Actualizar.txt", ArrayStrng)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns a WHERE fragment that begins with " And ". It is built from the selected combo item
    ''' used as the column name and from the search text. The function has no As clause, so it
    ''' returns an Object that the callers join with &amp;=.
    ''' </summary>
    Private Function seleccionarCondicion()
        Dim direccionVieja As String
        Dim ModoDeFiltro As String = ""
        ' Doubling single quotes keeps a typed quote inside the SQL string literal: O'Neil becomes
        ' O''Neil.
        Dim textoBuscar As String = txtBuscar.Text.Replace("'", "''")
        ' Date columns are rendered with CONVERT style 126, which gives ISO text such as
        ' yyyy-mm-ddThh:mi:ss. A slash typed by the user is turned into a hyphen so that yyyy/mm
        ' matches as yyyy-mm anywhere in that text.
        Select Case Me.cbxFiltro.SelectedItem
            Case "fechaPedido"
                ModoDeFiltro = " And CONVERT(VARCHAR(25),  " & cbxFiltro.SelectedItem & ", 126) Like '%" & textoBuscar.Replace("/", "-") & "%'"
            Case "fechaHoraGeneradoPedido"
                ModoDeFiltro = " And CONVERT(VARCHAR(25),  " & cbxFiltro.SelectedItem & ", 126) Like '%" & textoBuscar.Replace("/", "-") & "%'"

            Case "fechaHoraInicioAlistamientoPedido"
                ModoDeFiltro = " And CONVERT(VARCHAR(25),  " & cbxFiltro.SelectedItem & ", 126) Like '%" & textoBuscar.Replace("/", "-") & "%'"

            Case "fechaHoraTerminaAlistamientoPedido"
                ModoDeFiltro = " And CONVERT(VARCHAR(25),  " & cbxFiltro.SelectedItem & ", 126) Like '%" & textoBuscar.Replace("/", "-") & "%'"
            Case "fechaHoraFacturacion"
                ModoDeFiltro = " And CONVERT(VARCHAR(25),  " & cbxFiltro.SelectedItem & ", 126) Like '%" & textoBuscar.Replace("/", "-") & "%'"
            Case "fechaHoraDespacho"
                ModoDeFiltro = " And CONVERT(VARCHAR(25),  " & cbxFiltro.SelectedItem & ", 126) Like '%" & textoBuscar.Replace("/", "-") & "%'"
            Case "fechaHoraRecibidoPedidoConductor"
                ModoDeFiltro = " And CONVERT(VARCHAR(25),  " & cbxFiltro.SelectedItem & ", 126) Like '%" & textoBuscar.Replace("/", "-") & "%'"
            Case "fechaHoraFacturaRecibidaSatisfaccion"
                ModoDeFiltro = " And CONVERT(VARCHAR(25),  " & cbxFiltro.SelectedItem & ", 126) Like '%" & textoBuscar.Replace("/", "-") & "%'"
            Case "fechaHoraDespachoFactura"
                ModoDeFiltro = " And CONVERT(VARCHAR(25),  " & cbxFiltro.SelectedItem & ", 126) Like '%" & textoBuscar.Replace("/", "-") & "%'"
            Case "fechaHoraArchivo"
                ModoDeFiltro = " And CONVERT(VARCHAR(25),  " & cbxFiltro.SelectedItem & ", 126) Like '%" & textoBuscar.Replace("/", "-") & "%'"
            Case "fechaHoraArchivoFactura"
                ModoDeFiltro = " And CONVERT(VARCHAR(25),  " & cbxFiltro.SelectedItem & ", 126) Like '%" & textoBuscar.Replace("/", "-") & "%'"

            ' Every other column, including fechaDocumento and fechaPedido2-style names not listed
            ' above, is matched with a plain LIKE on its own value, and slashes are kept.
            Case Else
                ModoDeFiltro = " And " & cbxFiltro.SelectedItem & " Like '%" & textoBuscar & "%'"
        End Select
        direccionVieja = ModoDeFiltro
        Return direccionVieja

    End Function
    ''' <summary>
    ''' Runs a SELECT on conexionSQL. On any exception it shows the stack trace in a message box and
    ''' returns Nothing rather than rethrowing, so callers that read .Tables then throw.
    ''' </summary>
    Public Function ejecutarConsultaSelect(ByVal sentenciaSQL As String)
        Dim conjuntoDatosResultado As DataSet
        conjuntoDatosResultado = Nothing
        Try
            conjuntoDatosResultado = EjecutarSelectSQL.SeleccionarSelect(sentenciaSQL, conexionSQL)

        Catch ex As Exception
            MsgBox(ex.StackTrace)
        End Try
        Return conjuntoDatosResultado
    End Function

    ''' <summary>
    ''' Rebuilds the dispatch grid columns and fills one row per record. It acts only when the
    ''' DataSet's "EjecucionSelect" table has rows; otherwise the grid is left as it was. Each row
    ''' also gets a document status from a separate query.
    ''' </summary>
    Public Sub generarDatosImportadoraDespachos(ByVal conjuntoDatosResultado As DataSet)

        If conjuntoDatosResultado.Tables("EjecucionSelect").Rows.Count > 0 Then
            If Empresa = "Importadora" Then
                Me.dgvImportadoraDespachos.Columns.Clear()
                Me.dgvImportadoraDespachos.Rows.Clear()
                Dim campos As String
                ' Seventeen headers. The blank first one is the row-number column, and Trim
                ' removes the embedded tabs and spaces. Cells are written by an advancing column
                ' counter, so the fill order below must match this list exactly.
                campos = "  ,FACTURA No,	FECHA FACTURA,HORA FACTURA,TRANSPORTADORA,	CIUDAD,	CLIENTE,	TIPO ENVIO,	SUBTOTAL,	COSTO FLETE,	GUIA No,	PESO,	UNIDADES,	VENDEDOR,	OBSERVA CIONES,ESTADO DEL DOCUMENTO, EMPACADOR"
                Dim arrayCampos() As String = campos.Split(",")
                For indiceCampo As Integer = 0 To arrayCampos.Length - 1
                    Dim nombreCampo = arrayCampos(indiceCampo)
                    Dim texto As New DataGridViewTextBoxColumn
                    texto.HeaderText = nombreCampo.Trim
                    texto.Name = nombreCampo.Trim
                    Me.dgvImportadoraDespachos.Columns.Add(texto)
                Next
                ' The number column and the document column are frozen so they stay visible while
                ' scrolling sideways.
                Me.dgvImportadoraDespachos.Columns.Item(0).Frozen = True
                Me.dgvImportadoraDespachos.Columns.Item(1).Frozen = True

                ' Starts at -1 and is incremented before Rows.Add. On the freshly cleared grid it
                ' equals the new row's index, so the first record goes to row 0 and shows number
                ' 1.
                Dim Fila As Integer = -1
                Dim Columna As Integer = 0

                Dim estado = "ACTIVO"
                ' Each record has its own Try. An exception leaves the row already added but only
                ' partly filled and moves on to the next record.
                For Each Registro In conjuntoDatosResultado.Tables("EjecucionSelect").Rows
                    Try
                        Columna = 0
                        Fila += 1
                        dgvImportadoraDespachos.Rows.Add()
                        dgvImportadoraDespachos.Item(Columna, Fila).Value = Fila + 1
                        Columna += 1

                        dgvImportadoraDespachos.Item(Columna, Fila).Value = Registro("numeroDocumento").ToString
                        Columna += 1

                        ' Split on a space: item 0 is the date part and item 1 the time part. A
                        ' value with no space makes item 1 throw, which is caught and leaves that
                        ' cell blank, and the counter is advanced after the Try so later cells
                        ' stay aligned.
                        dgvImportadoraDespachos.Item(Columna, Fila).Value = Registro("fechaDocumento").ToString.Split(" ")(0)
                        Columna += 1
                        Try

                            dgvImportadoraDespachos.Item(Columna, Fila).Value = Registro("fechaDocumento").ToString.Split(" ")(1)
                        Catch ex As Exception

                        End Try

                        Columna += 1

                        dgvImportadoraDespachos.Item(Columna, Fila).Value = Registro("transportadora").ToString
                        Columna += 1

                        dgvImportadoraDespachos.Item(Columna, Fila).Value = Registro("ciudad").ToString
                        Columna += 1

                        dgvImportadoraDespachos.Item(Columna, Fila).Value = Registro("cliente").ToString
                        Columna += 1

                        dgvImportadoraDespachos.Item(Columna, Fila).Value = Registro("tipoEnvio").ToString
                        Columna += 1

                        dgvImportadoraDespachos.Item(Columna, Fila).Value = Registro("subtotal").ToString
                        Columna += 1
                        Try
                            ' If formatting the raw costoFlete throws, the cell gets the same
                            ' format applied to 0, so it always holds a "$" value.
                            dgvImportadoraDespachos.Item(Columna, Fila).Value = "$" & FormatearValoresAEstandarDIAN.DarFormatoValor(".", ",", Registro("costoFlete"), True, False).ToString()
                        Catch ex As Exception
                            dgvImportadoraDespachos.Item(Columna, Fila).Value = "$" & FormatearValoresAEstandarDIAN.DarFormatoValor(".", ",", 0, True, False).ToString()
                        End Try
                        Columna += 1

                        dgvImportadoraDespachos.Item(Columna, Fila).Value = Registro("numeroGuia").ToString
                        Columna += 1

                        dgvImportadoraDespachos.Item(Columna, Fila).Value = Registro("peso").ToString
                        Columna += 1

                        dgvImportadoraDespachos.Item(Columna, Fila).Value = Registro("unidades").ToString
                        Columna += 1

                        dgvImportadoraDespachos.Item(Columna, Fila).Value = Registro("vendedor").ToString
                        Columna += 1

                        dgvImportadoraDespachos.Item(Columna, Fila).Value = Registro("Observaciones").ToString
                        ' Checked in upper case. URGENTE (red) takes precedence over ESPERANDO
                        ' (blue); any other text keeps the default color.
                        If Registro("Observaciones").ToString.ToUpper.Contains("URGENTE") Then
                            Me.dgvImportadoraDespachos.Rows(Fila).Cells(Columna).Style.ForeColor = Color.Red
                        Else
                            If Registro("Observaciones").ToString.ToUpper.Contains("ESPERANDO") Then
                                Me.dgvImportadoraDespachos.Rows(Fila).Cells(Columna).Style.ForeColor = Color.Blue
                            Else
                            End If
                        End If
                        Columna += 1

                        ' Status lookup. Estado is reset to ACTIVO for each record, and ANULADO is
                        ' set if the query returns at least one row; the loop with Exit For only
                        ' tests for a row count above zero.
                        Dim codigoTransaccion As String = ""
                        Try
                            estado = "ACTIVO"
                            codigoTransaccion = Registro("numeroDocumento").ToString
                            If codigoTransaccion.Contains(" ") Then
                                codigoTransaccion = codigoTransaccion.Split(" ")(1)
                            End If

                            ' When the document number contains a space, the second
                            ' space-separated token is used. Configuration item 306 is a format
                            ' string that receives that code as {0} and "FV" as {1}.
                            Dim SQL = String.Format(RutaPrincipal.DatosConfiguracion(306), codigoTransaccion, "FV")
                            Dim conjuntoDatos As DataSet
                            ' Runs against the connection in configuration item 29, not
                            ' conexionSQL.
                            conjuntoDatos = EjecutarSelectSQL.SeleccionarSelect(SQL, RutaPrincipal.DatosConfiguracion(29))
                            For indice2 As Integer = 0 To conjuntoDatos.Tables("EjecucionSelect").Rows.Count - 1
                                estado = "ANULADO"
                                Exit For
                            Next
                            dgvImportadoraDespachos.Item(Columna, Fila).Value = estado
                            Columna += 1

                        Catch ex As Exception
                            ' The counter is still advanced on failure, so Empacador lands in its
                            ' own column while the status cell stays blank.
                            lblMensajes.Text = "Error al calcular estado de: " & codigoTransaccion & " " & ex.Message
                            Columna += 1
                        End Try

                        dgvImportadoraDespachos.Item(Columna, Fila).Value = Registro("Empacador").ToString
                        Columna += 1

                    Catch ex As Exception

                    End Try
                Next
            Else
                ' The non-Importadora layout merges the two result tables. It writes one row per
                ' distinct document and shows the order-side or invoice-side date pairs according
                ' to the document type.
                Me.dgvImportadoraDespachos.Columns.Clear()
                Me.dgvImportadoraDespachos.Rows.Clear()
                Dim campos As String
                ' Thirty-one headers, indexes 0 to 30. Each of the six event columns splits into a
                ' date cell and a time cell (indexes 3 to 14), followed by the document date pair
                ' at 15 and 16. The fill below follows this order, and the tipoEnvio value goes to
                ' the column headed FORMA DE PAGO.
                campos = "  ,TIPO DOCUMENTO,DOCUMENTO No,	FECHA DESPACHO DOCUMENTO PEDIDO,HORA DESPACHO DOCUMENTO PEDIDO ,FECHA DESPACHO FACTURA DE VENTA,HORA DESPACHO FACTURA DE VENTA,FECHA RECIBIDO DOCUMENTO PEDIDO,HORA RECIBIDO DOCUMENTO PEDIDO,FECHA HORA RECIBIDO DOCUMENTO FACTURA DE VENTA,FECHA HORA RECIBIDO DOCUMENTO FACTURA DE VENTA,FECHA ARCHIVO PEDIDO,HORA ARCHIVO PEDIDO,FECHA ARCHIVO FACTURA,HORA ARCHIVO FACTURA,FECHA DOCUMENTO,HORA DOCUMENTO,TRANSPOR TADORA,	CIUDAD,	CLIENTE,	FORMA DE PAGO,	SUBTOTAL,	COSTO FLETE,	GUIA No,	PESO,	UNIDADES,	VENDEDOR,	OBSERVA CIONES,ESTADO,CAUSA ESTADO,ESTADO DEL DOCUMENTO"

                Dim arrayCampos() As String = campos.Split(",")
                For indiceCampo As Integer = 0 To arrayCampos.Length - 1
                    Dim nombreCampo = arrayCampos(indiceCampo)
                    Dim texto As New DataGridViewTextBoxColumn
                    texto.HeaderText = nombreCampo.Trim
                    texto.Name = nombreCampo.Trim
                    Me.dgvImportadoraDespachos.Columns.Add(texto)
                Next
                ' The number, type and document columns are frozen.
                Me.dgvImportadoraDespachos.Columns.Item(0).Frozen = True
                Me.dgvImportadoraDespachos.Columns.Item(1).Frozen = True
                Me.dgvImportadoraDespachos.Columns.Item(2).Frozen = True

                ' Stays -1 until the first distinct document. It is only incremented when a new
                ' grid row is added, so it always indexes the last added row.
                Dim Fila As Integer = -1

                Dim estado = "ACTIVO"
                Dim documento = ""
                Dim coincidencia As String = ""
                Dim tipoDocumento As String = ""
                Dim indice As Integer = 0
                ' Walks every table in the DataSet, which is the PEDIDO set and then the FACTURA
                ' set when the query returns both.
                For indice1 As Integer = 0 To conjuntoDatosResultado.Tables.Count - 1
                    For Each Registro In conjuntoDatosResultado.Tables(indice1).Rows

                        Try
                            ' Consecutive records whose number matches once "FV" is removed are
                            ' treated as one document, and only the first of a run gets a grid
                            ' row. For example "FV123" after "123" is skipped. coincidencia
                            ' carries over between tables, so the comparison also spans the
                            ' boundary between the two result sets.
                            documento = Registro("numeroDocumento").ToString.Replace("FV", "")
                            If documento <> coincidencia Then
                                coincidencia = documento
                                indice = 0
                                Fila += 1
                                dgvImportadoraDespachos.Rows.Add()
                                dgvImportadoraDespachos.Item(indice, Fila).Value = Fila + 1
                                indice += 1
                                ' Upper-cased and trimmed so only the exact words PEDIDO and
                                ' FACTURA pick the filled branches below. Any other type gets
                                ' blanks in all six event pairs.
                                tipoDocumento = Registro("tipoDocumento").ToString.ToUpper.Trim
                                dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("tipoDocumento").ToString
                                indice += 1

                                dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("numeroDocumento").ToString.Replace("FV", "")
                                indice += 1

                                ' Each event pair is two cells. The branch not taken writes two
                                ' empty strings, so the counter always advances by two and later
                                ' columns keep their position.
                                If tipoDocumento = "PEDIDO" Then

                                    dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("fechaHoraDespacho").ToString.Split(" ")(0)
                                    indice += 1

                                    Try

                                        dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("fechaHoraDespacho").ToString.Split(" ")(1)
                                    Catch ex As Exception

                                    End Try
                                    indice += 1

                                Else
                                    dgvImportadoraDespachos.Item(indice, Fila).Value = ""
                                    indice += 1

                                    dgvImportadoraDespachos.Item(indice, Fila).Value = ""
                                    indice += 1

                                End If
                                ' Invoice rows fill the invoice dispatch pair here, while order
                                ' rows leave it blank. The receipt and archive pairs below
                                ' alternate between the two types in the same way.
                                If tipoDocumento = "FACTURA" Then

                                    dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("fechaHoraDespachoFactura").ToString.Split(" ")(0)
                                    indice += 1

                                    Try

                                        dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("fechaHoraDespachoFactura").ToString.Split(" ")(1)
                                    Catch ex As Exception

                                    End Try
                                    indice += 1

                                Else
                                    dgvImportadoraDespachos.Item(indice, Fila).Value = ""
                                    indice += 1

                                    dgvImportadoraDespachos.Item(indice, Fila).Value = ""
                                    indice += 1

                                End If
                                If tipoDocumento = "PEDIDO" Then

                                    dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("fechaHoraRecibidoPedidoConductor").ToString.Split(" ")(0)
                                    indice += 1

                                    Try

                                        dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("fechaHoraRecibidoPedidoConductor").ToString.Split(" ")(1)
                                    Catch ex As Exception

                                    End Try
                                    indice += 1
                                Else
                                    dgvImportadoraDespachos.Item(indice, Fila).Value = ""
                                    indice += 1

                                    dgvImportadoraDespachos.Item(indice, Fila).Value = ""
                                    indice += 1

                                End If
                                If tipoDocumento = "FACTURA" Then
                                    dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("fechaHoraFacturaRecibidaSatisfaccion").ToString.Split(" ")(0)
                                    indice += 1

                                    Try

                                        dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("fechaHoraFacturaRecibidaSatisfaccion").ToString.Split(" ")(1)
                                    Catch ex As Exception

                                    End Try
                                    indice += 1

                                Else
                                    dgvImportadoraDespachos.Item(indice, Fila).Value = ""
                                    indice += 1

                                    dgvImportadoraDespachos.Item(indice, Fila).Value = ""
                                    indice += 1

                                End If

                                If tipoDocumento = "PEDIDO" Then

                                    dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("fechaHoraArchivo").ToString.Split(" ")(0)
                                    indice += 1

                                    Try
                                        dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("fechaHoraArchivo").ToString.Split(" ")(1)
                                    Catch ex As Exception

                                    End Try
                                    indice += 1

                                Else
                                    dgvImportadoraDespachos.Item(indice, Fila).Value = ""
                                    indice += 1

                                    dgvImportadoraDespachos.Item(indice, Fila).Value = ""
                                    indice += 1

                                End If
                                If tipoDocumento = "FACTURA" Then
                                    dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("fechaHoraArchivoFactura").ToString.Split(" ")(0)
                                    indice += 1

                                    Try
                                        dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("fechaHoraArchivoFactura").ToString.Split(" ")(1)
                                    Catch ex As Exception

                                    End Try
                                    indice += 1

                                Else
                                    dgvImportadoraDespachos.Item(indice, Fila).Value = ""
                                    indice += 1

                                    dgvImportadoraDespachos.Item(indice, Fila).Value = ""
                                    indice += 1

                                End If

                                ' The document date pair is filled for every type and follows the
                                ' same split rule as the event pairs.
                                dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("fechaDocumento").ToString.Split(" ")(0)
                                indice += 1

                                Try

                                    dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("fechaDocumento").ToString.Split(" ")(1)
                                Catch ex As Exception

                                End Try
                                indice += 1

                                dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("transportadora").ToString
                                indice += 1

                                dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("ciudad").ToString
                                indice += 1

                                dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("cliente").ToString
                                indice += 1

                                ' tipoEnvio goes to the column headed FORMA DE PAGO, index 20.
                                dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("tipoEnvio").ToString
                                indice += 1

                                dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("subtotal").ToString
                                indice += 1

                                ' Same fallback as the Importadora layout: a formatting error
                                ' shows the formatted zero.
                                Try
                                    dgvImportadoraDespachos.Item(indice, Fila).Value = "$" & FormatearValoresAEstandarDIAN.DarFormatoValor(".", ",", Registro("costoFlete"), True, False).ToString()
                                Catch ex As Exception
                                    dgvImportadoraDespachos.Item(indice, Fila).Value = "$" & FormatearValoresAEstandarDIAN.DarFormatoValor(".", ",", 0, True, False).ToString()
                                End Try
                                indice += 1

                                dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("numeroGuia").ToString
                                indice += 1

                                dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("peso").ToString
                                indice += 1

                                dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("unidades").ToString
                                indice += 1

                                dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("vendedor").ToString
                                indice += 1

                                dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("Observaciones").ToString
                                If Registro("Observaciones").ToString.ToUpper.Contains("URGENTE") Then
                                    Me.dgvImportadoraDespachos.Rows(Fila).Cells(indice).Style.ForeColor = Color.Red
                                Else
                                    If Registro("Observaciones").ToString.ToUpper.Contains("ESPERANDO") Then
                                        Me.dgvImportadoraDespachos.Rows(Fila).Cells(indice).Style.ForeColor = Color.Blue
                                    Else
                                    End If
                                End If

                                indice += 1

                                dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("estado").ToString
                                indice += 1

                                dgvImportadoraDespachos.Item(indice, Fila).Value = Registro("causaEstado").ToString
                                indice += 1

                                ' Estado is reset per record. For example "X FV123" becomes
                                ' "FV123", which takes type "FV" and code "123", while "456" takes
                                ' type "PED" and keeps code "456". The code and type fill the
                                ' placeholders of configuration item 306.
                                Dim codigoTransaccion As String = ""
                                Try
                                    estado = "ACTIVO"
                                    codigoTransaccion = Registro("numeroDocumento").ToString

                                    If codigoTransaccion.Contains(" ") Then
                                        codigoTransaccion = codigoTransaccion.Split(" ")(1)
                                    End If
                                    Dim tipoDefacturacion = "FV"
                                    If Not codigoTransaccion.Contains("FV") Then
                                        tipoDefacturacion = "PED"
                                    End If
                                    codigoTransaccion = codigoTransaccion.Replace("FV", "")
                                    ' The stripped code is {0} and the type is {1}; any returned
                                    ' row marks the document ANULADO.
                                    Dim SQL = String.Format(RutaPrincipal.DatosConfiguracion(306), codigoTransaccion, tipoDefacturacion)
                                    Dim conjuntoDatos As DataSet
                                    conjuntoDatos = EjecutarSelectSQL.SeleccionarSelect(SQL, RutaPrincipal.DatosConfiguracion(29))
                                    For indice2 As Integer = 0 To conjuntoDatos.Tables("EjecucionSelect").Rows.Count - 1
                                        estado = "ANULADO"
                                        Exit For
                                    Next
                                    dgvImportadoraDespachos.Item(indice, Fila).Value = estado
                                    indice += 1

                                Catch ex As Exception
                                    ' Status is the last column, so not advancing the counter on
                                    ' failure affects nothing after it.
                                    lblMensajes.Text = "Error al calcular estado de: " & codigoTransaccion & " " & ex.Message
                                End Try

                            End If

                        Catch ex As Exception

                        End Try
                    Next

                Next

            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the logistics grid columns for the current mode and fills one row per record,
    ''' including a per-row status query. As with dispatches, it does nothing when the
    ''' "EjecucionSelect" table is empty.
    ''' </summary>
    Public Sub generarDatosImportadoraLogistico(ByVal conjuntoDatosResultado As DataSet)
        If conjuntoDatosResultado.Tables("EjecucionSelect").Rows.Count > 0 Then
            If Empresa = "Importadora" Then
                Me.dgvImportadoraLogistica.Columns.Clear()
                Me.dgvImportadoraLogistica.Rows.Clear()
                Dim campos As String
                ' Nineteen headers, indexes 0 to 18. Unlike the dispatch grid these are not
                ' trimmed, so column names keep their leading and trailing spaces. Cells are
                ' filled by index in this order.
                campos = " ,No PEDIDO,No FACTURA,OBSERVACIONES2,CLIENTE,FECHA GENERA PEDIDO,HORA GENERA PEDIDO,FECHA INICIO ALISTAMIENTO PEDIDO,HORA INICIO ALISTAMIENTO PEDIDO,FECHA TERMINA ALISTAMIENTO PEDIDO,HORA TERMINA ALISTAMIENTO PEDIDO,FECHA FACTURACION,HORA FACTURACION,FECHA DE DESPACHO ,HORA DE DESPACHO,CIUDAD,ZONA,OBSERVACIONES,ESTADO DEL DOCUMENTO"
                Dim arrayCampos() As String = campos.Split(",")
                For indiceCampo As Integer = 0 To arrayCampos.Length - 1
                    Dim nombreCampo = arrayCampos(indiceCampo)
                    Dim texto As New DataGridViewTextBoxColumn
                    texto.HeaderText = nombreCampo
                    texto.Name = nombreCampo
                    Me.dgvImportadoraLogistica.Columns.Add(texto)
                Next
                ' Number, order, invoice and OBSERVACIONES2 stay frozen.
                Me.dgvImportadoraLogistica.Columns.Item(0).Frozen = True
                Me.dgvImportadoraLogistica.Columns.Item(1).Frozen = True
                Me.dgvImportadoraLogistica.Columns.Item(2).Frozen = True
                Me.dgvImportadoraLogistica.Columns.Item(3).Frozen = True
                Dim Fila As Integer = -1
                Dim Columna As Integer = 0

                Dim estado = "ACTIVO"
                ' Same row handling as the dispatch grid: Fila tracks the added row, and an error
                ' abandons the rest of that row only.
                For Each Registro In conjuntoDatosResultado.Tables("EjecucionSelect").Rows
                    Try
                        Columna = 0
                        Fila += 1
                        dgvImportadoraLogistica.Rows.Add()
                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Fila + 1
                        Columna += 1

                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("numeroPedido").ToString
                        Columna += 1

                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("numeroFactura").ToString
                        Columna += 1

                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("Observaciones2").ToString
                        ' Set inside the loop, so the width of column 3 is reapplied for every
                        ' record.
                        Me.dgvImportadoraLogistica.Columns(Columna).Width = 120
                        Columna += 1

                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("cliente").ToString
                        Columna += 1

                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraGeneradoPedido").ToString.Split(" ")(0)
                        Columna += 1

                        ' The counter is advanced in both the success and the Catch path, so a
                        ' value without a time part leaves a blank time cell and keeps the later
                        ' columns aligned.
                        Try
                            dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraGeneradoPedido").ToString.Split(" ")(1)
                            Columna += 1
                        Catch ex As Exception
                            Columna += 1
                        End Try


                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraInicioAlistamientoPedido").ToString.ToString.Split(" ")(0)
                        Columna += 1
                        Try
                            dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraInicioAlistamientoPedido").ToString.ToString.Split(" ")(1)
                            Columna += 1
                        Catch ex As Exception
                            Columna += 1
                        End Try

                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraTerminaAlistamientoPedido").ToString.ToString.Split(" ")(0)
                        Columna += 1

                        Try
                            dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraTerminaAlistamientoPedido").ToString.ToString.Split(" ")(1)
                            Columna += 1
                        Catch ex As Exception
                            Columna += 1
                        End Try

                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraFacturacion").ToString.ToString.Split(" ")(0)
                        Columna += 1
                        Try
                            dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraFacturacion").ToString.ToString.Split(" ")(1)
                            Columna += 1
                        Catch ex As Exception
                            Columna += 1
                        End Try

                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraDespacho").ToString.ToString.Split(" ")(0)
                        Columna += 1

                        Try
                            dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraDespacho").ToString.ToString.Split(" ")(1)
                            Columna += 1
                        Catch ex As Exception
                            Columna += 1
                        End Try

                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("ciudad").ToString
                        Columna += 1

                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("zona").ToString
                        Columna += 1

                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("Observaciones").ToString
                        If Registro("Observaciones").ToString.ToUpper.Contains("URGENTE") Then
                            Me.dgvImportadoraLogistica.Rows(Fila).Cells(Columna).Style.ForeColor = Color.Red
                        Else
                            If Registro("Observaciones").ToString.ToUpper.Contains("ESPERANDO") Then
                                Me.dgvImportadoraLogistica.Rows(Fila).Cells(Columna).Style.ForeColor = Color.Blue
                            End If
                        End If

                        Columna += 1

                        Try
                            estado = "ACTIVO"
                            ' Logistics rows always look up status by order number with type
                            ' "PED"; configuration item 306 and the connection in item 29 are the
                            ' same ones the dispatch grid uses.
                            Dim SQL = String.Format(RutaPrincipal.DatosConfiguracion(306), Registro("numeroPedido").ToString, "PED")
                            Dim conjuntoDatos As DataSet
                            conjuntoDatos = EjecutarSelectSQL.SeleccionarSelect(SQL, RutaPrincipal.DatosConfiguracion(29))
                            For indice2 As Integer = 0 To conjuntoDatos.Tables("EjecucionSelect").Rows.Count - 1
                                estado = "ANULADO"
                                Exit For
                            Next
                            dgvImportadoraLogistica.Item(Columna, Fila).Value = estado
                            Columna += 1

                        Catch ex As Exception
                            ' The failure message replaces the label text, and only the status
                            ' cell of this row stays empty.
                            lblMensajes.Text = "Error al calcular estado de: " & Registro("numeroPedido").ToString & " " & ex.Message
                        End Try

                    Catch ex As Exception

                    End Try
                Next
            Else
                ' Non-Importadora layout: order-side events come first (generated, picking start
                ' and end, dispatch, received, archived), then invoice-side events.
                Me.dgvImportadoraLogistica.Columns.Clear()
                Me.dgvImportadoraLogistica.Rows.Clear()
                Dim campos As String
                ' Twenty-eight headers, indexes 0 to 27. The thirteen event fields fill date and
                ' time pairs from index 4 to 23, then come city, zone, observations and status.
                campos = " ,No PEDIDO,No FACTURA,CLIENTE,FECHA GENERA PEDIDO,HORA GENERA PEDIDO,FECHA INICIO ALISTAMIENTO PEDIDO,HORA INICIO ALISTAMIENTO PEDIDO,FECHA TERMINA ALISTAMIENTO PEDIDO,HORA TERMINA ALISTAMIENTO PEDIDO,FECHA DE DESPACHO PEDIDO,HORA DE DESPACHO PEDIDO,FECHA RECIBIDO PEDIDO,HORA RECIBIDO PEDIDO,FECHA ARCHIVO PEDIDO,HORA ARCHIVO PEDIDO,FECHA FACTURACION,HORA FACTURACION,FECHA DE DESPACHO FACTURA,HORA DE DESPACHO FACTURA,FECHA FACTURA RECIBIDA,HORA FACTURA RECIBIDA,FECHA ARCHIVO FACTURA,HORA ARCHIVO FACTURA,CIUDAD,ZONA,OBSERVACIONES,ESTADO DEL DOCUMENTO"

                Dim arrayCampos() As String = campos.Split(",")
                For indiceCampo As Integer = 0 To arrayCampos.Length - 1
                    Dim nombreCampo = arrayCampos(indiceCampo)
                    Dim texto As New DataGridViewTextBoxColumn
                    texto.HeaderText = nombreCampo
                    texto.Name = nombreCampo
                    Me.dgvImportadoraLogistica.Columns.Add(texto)
                Next
                Me.dgvImportadoraLogistica.Columns.Item(0).Frozen = True
                Me.dgvImportadoraLogistica.Columns.Item(1).Frozen = True
                Me.dgvImportadoraLogistica.Columns.Item(2).Frozen = True
                Dim Fila As Integer = -1
                Dim Columna As Integer = 0

                Dim estado = "ACTIVO"
                ' The fill order matches the headers. An order dispatch pair is followed by its
                ' receipt and archive pairs before the invoicing pair.
                For Each Registro In conjuntoDatosResultado.Tables("EjecucionSelect").Rows
                    Try
                        Columna = 0
                        Fila += 1
                        dgvImportadoraLogistica.Rows.Add()
                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Fila + 1
                        Columna += 1

                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("numeroPedido").ToString
                        Columna += 1

                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("numeroFactura").ToString
                        Columna += 1

                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("cliente").ToString
                        Columna += 1

                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraGeneradoPedido").ToString.Split(" ")(0)
                        Columna += 1

                        Try
                            dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraGeneradoPedido").ToString.Split(" ")(1)
                            Columna += 1
                        Catch ex As Exception
                            Columna += 1
                        End Try


                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraInicioAlistamientoPedido").ToString.ToString.Split(" ")(0)
                        Columna += 1
                        Try
                            dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraInicioAlistamientoPedido").ToString.ToString.Split(" ")(1)
                            Columna += 1
                        Catch ex As Exception
                            Columna += 1
                        End Try

                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraTerminaAlistamientoPedido").ToString.ToString.Split(" ")(0)
                        Columna += 1

                        Try
                            dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraTerminaAlistamientoPedido").ToString.ToString.Split(" ")(1)
                            Columna += 1
                        Catch ex As Exception
                            Columna += 1
                        End Try

                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraDespacho").ToString.ToString.Split(" ")(0)
                        Columna += 1
                        Try
                            dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraDespacho").ToString.ToString.Split(" ")(1)
                            Columna += 1
                        Catch ex As Exception
                            Columna += 1
                        End Try

                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraRecibidoPedidoConductor").ToString.ToString.Split(" ")(0)
                        Columna += 1
                        Try
                            dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraRecibidoPedidoConductor").ToString.ToString.Split(" ")(1)
                            Columna += 1
                        Catch ex As Exception
                            Columna += 1

                        End Try

                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraArchivo").ToString.ToString.Split(" ")(0)
                        Columna += 1
                        Try
                            dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraArchivo").ToString.ToString.Split(" ")(1)
                            Columna += 1
                        Catch ex As Exception
                            Columna += 1

                        End Try

                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraFacturacion").ToString.ToString.Split(" ")(0)
                        Columna += 1

                        Try
                            dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraFacturacion").ToString.ToString.Split(" ")(1)
                            Columna += 1
                        Catch ex As Exception
                            Columna += 1

                        End Try

                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraDespachoFactura").ToString.ToString.Split(" ")(0)
                        Columna += 1

                        Try
                            dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraDespachoFactura").ToString.ToString.Split(" ")(1)
                            Columna += 1
                        Catch ex As Exception
                            Columna += 1

                        End Try

                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraFacturaRecibidaSatisfaccion").ToString.ToString.Split(" ")(0)
                        Columna += 1

                        Try
                            dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraFacturaRecibidaSatisfaccion").ToString.ToString.Split(" ")(1)
                            Columna += 1
                        Catch ex As Exception
                            Columna += 1

                        End Try


                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraArchivoFactura").ToString.ToString.Split(" ")(0)
                        Columna += 1

                        Try
                            dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("fechaHoraArchivoFactura").ToString.ToString.Split(" ")(1)
                            Columna += 1
                        Catch ex As Exception
                            Columna += 1
                        End Try


                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("ciudad").ToString
                        Columna += 1
                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("zona").ToString
                        Columna += 1
                        dgvImportadoraLogistica.Item(Columna, Fila).Value = Registro("Observaciones").ToString
                        If Registro("Observaciones").ToString.ToUpper.Contains("URGENTE") Then
                            Me.dgvImportadoraLogistica.Rows(Fila).Cells(Columna).Style.ForeColor = Color.Red
                        Else
                            If Registro("Observaciones").ToString.ToUpper.Contains("ESPERANDO") Then
                                Me.dgvImportadoraLogistica.Rows(Fila).Cells(Columna).Style.ForeColor = Color.Blue
                            End If
                        End If

                        Columna += 1
                        ' Here a failed status lookup is ignored without any message, and the
                        ' status cell stays blank.
                        Try
                            estado = "ACTIVO"
                            Dim SQL = String.Format(RutaPrincipal.DatosConfiguracion(306), Registro("numeroPedido").ToString, "PED")
                            Dim conjuntoDatos As DataSet
                            conjuntoDatos = EjecutarSelectSQL.SeleccionarSelect(SQL, RutaPrincipal.DatosConfiguracion(29))
                            For indice2 As Integer = 0 To conjuntoDatos.Tables("EjecucionSelect").Rows.Count - 1
                                estado = "ANULADO"
                                Exit For
                            Next
                            dgvImportadoraLogistica.Item(Columna, Fila).Value = estado
                            Columna += 1

                        Catch ex As Exception
                        End Try


                    Catch ex As Exception

                    End Try
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switching tabs changes which query receives the text filter, so the filter list is rebuilt
    ''' for the new tab.
    ''' </summary>
    Private Sub tbcPrincipal_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbcPrincipal.SelectedIndexChanged
        Me.cbxFiltro.SelectedIndex = 0
        llenarFiltro()
    End Sub

    Private Sub txtBuscar_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBuscar.TextChanged

    End Sub
End Class
