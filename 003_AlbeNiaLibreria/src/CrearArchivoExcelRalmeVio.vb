' Builds an .xls report workbook with NPOI from two DataSets, saves it under a year and month
' folder, and returns the saved path. EscribirEventosAExcel clears the shared Mensaje and calls
' GenearArchivoExcel. That method creates the workbook in the hssfworkbook field, sets document
' properties by Empresa, and calls CrearLogistico and then CrearDespachos, so the logistics sheet
' comes first, before it writes the file. Both sheet builders choose their column layout by
' Empresa, split each date-time value into a date cell and an hour cell, and run a configured
' query per record to mark it ACTIVO or ANULADO. Errors are logged through ProcesarEventos and
' their message is left in Mensaje.
Imports AlbeNia.BaseDatos
Imports NPOI
Imports NPOI.HSSF.UserModel
Imports NPOI.HPSF
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util

''' <summary>
''' Each run's state lives in instance fields (the workbook and Mensaje), so a second call on the
''' same instance replaces both.
''' </summary>
Public Class CrearArchivoExcelRalmeVio

    ''' <summary>
    ''' Runs the per-record state lookups; each result is checked for rows in its EjecucionSelect
    ''' table.
    ''' </summary>
    Private ReadOnly EjecutarSelect As New EjecutarSelectSql
    ''' <summary>
    ''' Assigned a new workbook by GenearArchivoExcel on every run. CrearLogistico and
    ''' CrearDespachos only add sheets to it, so they depend on that assignment having happened
    ''' first.
    ''' </summary>
    Private hssfworkbook As HSSFWorkbook
    ''' <summary>
    ''' Used only for WriteToFile at the end of GenearArchivoExcel.
    ''' </summary>
    Private ReadOnly OperacionesComunes As New OperacionesComunes
    ''' <summary>
    ''' Receives every logged error, always with RutaPrincipal.EventoError and the exception's
    ''' message and stack trace.
    ''' </summary>
    Private ReadOnly Eventos As New ProcesarEventos
    Private ReadOnly ConvertirFechas As New ConvertirFechas
    Private ReadOnly CrearDirectorios As New CrearDirectorios
    Private ReadOnly EjecutarInsertSQL As New EjecutarInsertSql
    ''' <summary>
    ''' The class's result channel. The builders store an exception message here, GenearArchivoExcel
    ''' overwrites it with the file path once the write succeeds, and EscribirEventosAExcel returns
    ''' whatever is left.
    ''' </summary>
    Private Mensaje As String = ""


    ''' <summary>
    ''' Entry point. It returns Mensaje, which holds the full .xls path when the file was written or
    ''' an exception message when the build or write step failed. It stays an empty string if an
    ''' exception escaped GenearArchivoExcel before Mensaje was set. The function has no As clause,
    ''' so callers receive the value typed as Object.
    ''' </summary>
    Public Function EscribirEventosAExcel(conjuntoDatosLogistico As DataSet, conjuntoDatosDespacho As DataSet, Empresa As String)
        ' Cleared so that a message from an earlier run on the same instance is not returned
        ' again.
        Mensaje = ""

        ' This Try only sees exceptions that GenearArchivoExcel lets out, which are those raised
        ' before its own inner Try.
        Try

            'Llamamos a la función que crea un nuevo archivo de excel
            GenearArchivoExcel(conjuntoDatosLogistico, conjuntoDatosDespacho, Empresa)

        Catch ex As Exception

            ' Reached for failures while building the document property sets; Mensaje is not
            ' touched here, so the caller gets an empty string.
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")

        End Try

        ' The value is either the path set at the end of the write or the last message stored by
        ' any builder.
        Return Mensaje

    End Function

    ''' <summary>
    ''' Builds and saves the whole workbook in a fixed order: properties, the logistics sheet, the
    ''' dispatch sheet, then the path and the write. A sheet builder that fails logs the error and
    ''' returns normally, so the file is still written with whatever that sheet holds.
    ''' </summary>
    Private Sub GenearArchivoExcel(conjuntoDatosLogistico As DataSet, conjuntoDatosDespacho As DataSet, Empresa As String)

        ' Preparamos el libro que vamos a utilizar
        hssfworkbook = New HSSFWorkbook

        'Agregamos la informacion DocumentSummaryInformation al archivo
        Dim dsi As DocumentSummaryInformation = PropertySetFactory.CreateDocumentSummaryInformation()

        ' Any Empresa other than "Importadora", including an empty one, falls to the second
        ' company name.
        If Empresa = "Importadora" Then
            dsi.Company = "Comercial Andina" 'Colocamos la empresa que va a aparecer en el archivo
        Else

            dsi.Company = "Mayorista Pacifico" 'Colocamos la empresa que va a aparecer en el archivo
        End If

        ' Attached through the POIDocument base class of HSSFWorkbook; the values become the
        ' file's summary metadata when the workbook is written.
        DirectCast(hssfworkbook, POIDocument).DocumentSummaryInformation = dsi


        'Agregamos la informacion SummaryInformation al archivo
        Dim si As SummaryInformation = PropertySetFactory.CreateSummaryInformation()

        ' The same test as above picks the subject text, so the company and the subject always
        ' come from the same branch.
        If Empresa = "Importadora" Then

            si.Subject = "Comercial Andina - AlbeNiaAdaptador"  'Colocamos el tema del libro que va a aparecer en el archivo
        Else


            si.Subject = "Mayorista Pacifico - AlbeNiaAdaptador"  'Colocamos el tema del libro que va a aparecer en el archivo
        End If

        ' Must be assigned before the write below, which serializes the workbook together with
        ' these property sets.
        DirectCast(hssfworkbook, POIDocument).SummaryInformation = si

        ' Sheet creation, path building and the write share one Try. A failure in any of them logs
        ' the error and leaves its message in Mensaje instead of the path.
        Try
            'FUNCION QUE CREA LA HOJA NUMERO UNO CON EL RESULTADO DEL TESTEO
            CrearLogistico(conjuntoDatosLogistico, Empresa)

            'FUNCION QUE CREA LA HOJA NUMERO DOS CON EL RESULTADO DEL TESTEO
            CrearDespachos(conjuntoDatosDespacho, Empresa)

            'ESPECIFICACION DE LA RUTA DONDE SE VA A GUARDAR EL ARCHIVO DE RESPALDO

            Dim FechaCarpeta As String = (DateTime.Now.ToString("yyyy-MM-dd") & DateTime.Now.ToString("HH:mm:ss")).Replace(" ", "").Replace("-", "").Replace(":", "")
            ' The subfolder is the current year, then the month as returned by
            ' ConvertirFechaALetras, then Reportes, as in <year>\<month text>\Reportes.
            Dim Carpeta As String = DateTime.Now.Year & "\" & ConvertirFechas.ConvertirFechaALetras(DateTime.Now.Month) & "\Reportes"
            ' FechaCarpeta joins the date (yyyy-MM-dd) and the time (HH:mm:ss) and strips the
            ' dashes and colons, giving 14 digits in year, month, day, hour, minute, second order.
            ' The name therefore changes every second, and two reports made in the same second get
            ' the same path.
            Dim NombreArchivo As String = "ReporteFacturacion_" & FechaCarpeta

            ' Configuration entry 34 supplies the root folder, giving
            ' root\year\month\Reportes\ReporteFacturacion_<14 digits>.xls.
            Dim RutaExcel As String = RutaPrincipal.DatosConfiguracion(34) & "\" & Carpeta & "\" & NombreArchivo & ".xls"

            'CREACION DEL DIRECTORIO DONDE VA A QUEDAR EL ARCHIVO
            CrearDirectorios.CrearDirectorio(IO.Path.GetDirectoryName(RutaExcel))

            'BORRAMOS EL ARCHIVO SI SE ENCUENTRA EN LA CARPETA
            MoverYEliminarArchivos.EliminarArchivo(RutaExcel)

            'Procedemos a escribir el archivo en la ruta especificada
            OperacionesComunes.WriteToFile(RutaExcel, hssfworkbook)

            'Devolvemos la ruta del archivo para poderlo enlazar en el correo
            Mensaje = RutaExcel

        Catch ex As Exception

            ' Logged with the same fixed arguments as the outer handler, so both log entries look
            ' alike apart from the message and stack trace.
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")

            ' The path assignment above was skipped, so the caller receives this message instead
            ' of a path.
            Mensaje = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Adds the "Reporte Logistico" sheet, with the title in row 0, headers in row 2, and one row
    ''' per record of the EjecucionSelect table from row 3 on. There is no per-record Try, so an
    ''' exception outside the guarded hour cells stops the remaining records, and the rows already
    ''' written stay in the sheet.
    ''' </summary>
    Private Sub CrearLogistico(conjuntoDatosResultado As DataSet, Empresa As String)

        Try
            'Preparamos la fuente que vamos a utilizar

            'EL COLOR DEBE ESTAR EN FORMATO COLOR INDEX

            'OBTENEMOS LA ID DEL COLOR DEL FONDO Y LA PALETA CORRECTA
            'https://github.com/tonyqus/npoi/issues/98


            Dim fontCustor As IFont = hssfworkbook.CreateFont
            ' Plain 10-point font, used by ordinary data cells through FontEstilo.
            fontCustor.FontHeightInPoints = CType(10, Short)

            Dim blueBoldFont As IFont = hssfworkbook.CreateFont
            ' HSSF fonts take their colour as an index into the workbook palette, not as an RGB
            ' value. Indices 9, 8, 10 and 12 are used exactly as given.
            blueBoldFont.Color = CShort(9)
            blueBoldFont.FontHeightInPoints = 12

            Dim yellowBoldFont As IFont = hssfworkbook.CreateFont
            yellowBoldFont.Color = CShort(8)
            yellowBoldFont.FontHeightInPoints = 12

            Dim blackBoldFont As IFont = hssfworkbook.CreateFont
            blackBoldFont.Color = CShort(10)
            blackBoldFont.FontHeightInPoints = 12

            Dim blackBoldFont2 As IFont = hssfworkbook.CreateFont
            blackBoldFont2.Color = CShort(12)
            blackBoldFont2.FontHeightInPoints = 12

            ' creamos el estilo para que use esta fuente
            Dim FontEstilo As ICellStyle = hssfworkbook.CreateCellStyle
            ' FontEstilo is the default style for every data cell, including the row counter.
            FontEstilo.SetFont(fontCustor)

            ' creamos el estilo para que use esta fuente
            Dim FontCabecera As ICellStyle = hssfworkbook.CreateCellStyle
            ' Palette index 18 is the header background; it only shows because the fill pattern
            ' below is solid foreground.
            FontCabecera.FillForegroundColor = CType(18, Short)
            FontCabecera.FillPattern = FillPattern.SolidForeground
            FontCabecera.SetFont(blueBoldFont)

            ' creamos el estilo para que use esta fuente
            Dim FontTitulos As ICellStyle = hssfworkbook.CreateCellStyle
            ' FontTitulos is used for the title cell; in the dispatch sheet the same style is also
            ' used for the freight cost.
            FontTitulos.SetFont(yellowBoldFont)

            ' creamos el estilo para que use esta fuente
            Dim FontConteoUrgente As ICellStyle = hssfworkbook.CreateCellStyle
            ' Chosen later for Observaciones text containing URGENTE.
            FontConteoUrgente.SetFont(blackBoldFont)

            ' creamos el estilo para que use esta fuente
            Dim stylePedidoEsperando As ICellStyle = hssfworkbook.CreateCellStyle
            ' Chosen later for Observaciones text containing ESPERANDO but not URGENTE.
            stylePedidoEsperando.SetFont(blackBoldFont2)


            'creamos la hoja dentro del libro
            Dim hssfsheet As ISheet = hssfworkbook.CreateSheet("Reporte Logistico")
            'establecemos el color de la pestaña
            hssfsheet.TabColorIndex = CType(10, Short)

            ' Row 0 holds the title, row 1 stays empty, and the header goes in row 2.
            Dim row As IRow = hssfsheet.CreateRow(0)

            Dim cell As ICell = row.CreateCell(0)

            ' Setting the style before the value does not change the result, because a cell's
            ' style and value are independent.
            cell.CellStyle = FontTitulos

            cell.SetCellValue("CONTROL LOGISTICO")
            ' WrapText is changed on the shared FontTitulos style object. It therefore applies to
            ' every cell using that style, not just the title.
            cell.CellStyle.WrapText = True

            'UNIMOS LAS COLUMNAS
            Dim cellRangeAddress As New CellRangeAddress(0, 0, 0, 12)
            ' Columns 0 to 12 of row 0 become one merged cell; the title shows because it sits in
            ' column 0, the top-left cell of the region.
            hssfsheet.AddMergedRegion(cellRangeAddress)

            cell = row.CreateCell(5)


            'CREAMOS EL ENCABEZADO DEL ARCHIVO
            row = hssfsheet.CreateRow(2)

            ' Built as one comma-separated string and split into cells afterwards, so the column
            ' order equals the text order.
            Dim NombreColumnasEncabezado As String = ""

            ' The header text depends on whether Empresa is "Distribuidora", while the data cells
            ' below branch on "Importadora"; each test is evaluated on its own.
            If Empresa = "Distribuidora" Then

                ' This text has 24 elements, counting the empty first one, before the common
                ' trailing headers are appended, giving 28 header cells.
                NombreColumnasEncabezado = ",No PEDIDO,No FACTURA,CLIENTE,FECHA GENERA PEDIDO,HORA GENERA PEDIDO,FECHA INICIO ALISTAMIENTO PEDIDO,HORA INICIO ALISTAMIENTO PEDIDO,FECHA TERMINA ALISTAMIENTO PEDIDO,HORA TERMINA ALISTAMIENTO PEDIDO,FECHA DE DESPACHO PEDIDO,HORA DE DESPACHO PEDIDO,FECHA RECIBIDO PEDIDO,HORA RECIBIDO PEDIDO,FECHA ARCHIVO PEDIDO,HORA ARCHIVO PEDIDO,FECHA FACTURACION,HORA FACTURACION,FECHA DE DESPACHO FACTURA ,HORA DE DESPACHO FACTURA,FECHA FACTURA RECIBIDA,HORA FACTURA RECIBIDA,FECHA ARCHIVO FACTURA,HORA ARCHIVO FACTURA"
            Else

                ' Appended to an empty string, so it has the same leading comma as the other
                ' branch: 15 elements, then 19 header cells once the trailing headers are added.
                NombreColumnasEncabezado = NombreColumnasEncabezado & ",No PEDIDO,No FACTURA,OBSERVACIONES 2,CLIENTE,FECHA GENERA PEDIDO,HORA GENERA PEDIDO,FECHA INICIO ALISTAMIENTO PEDIDO,HORA INICIO ALISTAMIENTO PEDIDO,FECHA TERMINA ALISTAMIENTO PEDIDO,HORA TERMINA ALISTAMIENTO PEDIDO,FECHA DE DESPACHO PEDIDO,HORA DE DESPACHO PEDIDO,FECHA FACTURACION,HORA FACTURACION"
            End If

            ' Common trailing headers. The space after each comma stays in the header text, so one
            ' header reads " CIUDAD".
            NombreColumnasEncabezado = NombreColumnasEncabezado & ", CIUDAD, ZONA, OBSERVACIONES, ESTADO DEL DOCUMENTO"

            Dim StrArr() As String
            ' The leading comma makes the first element empty, so column 0, which holds the row
            ' counter, gets a blank header. For example, ",No PEDIDO,No FACTURA" splits into "",
            ' "No PEDIDO" and "No FACTURA".
            StrArr = NombreColumnasEncabezado.Split(",")

            'Recorremos los encabezamientos para crearlos en la fila de encabezado
            For c As Integer = 0 To StrArr.Length - 1
                Dim Dato As String = StrArr(c)
                cell = row.CreateCell(c)
                cell.SetCellValue(Dato)
                cell.CellStyle = FontCabecera
                ' Sized right after its header text is set, so every header column is at least as
                ' wide as its title; columns 0 to 17 are sized again after the data.
                hssfsheet.AutoSizeColumn(c)
            Next

            ' Data starts at row index 3 and column 0 shows FilaExcel - 2, so the first record is
            ' numbered 1 and the second 2.
            Dim FilaExcel As Long = 3
            Dim i As Long = 0

            ' Declared once for all rows; each lookup below resets it to ACTIVO before querying.
            Dim Estado As String = "ACTIVO"

            'Agregamos la informacion a la hoja de Excel
            For Each row1 As Object In conjuntoDatosResultado.Tables("EjecucionSelect").Rows
                ' i is the running column index. Each cell written advances it by one, so every
                ' column's position follows from the cells before it.
                i = 0
                row = hssfsheet.CreateRow(FilaExcel)

                ' Column 0 holds the counter as a number, not as text.
                cell = row.CreateCell(i)
                cell.SetCellValue(FilaExcel - 2)
                cell.CellStyle = FontEstilo
                i += 1

                ' Written to column 1 directly; i is already 1 here, so the two agree.
                cell = row.CreateCell(1)
                cell.SetCellValue(row1("numeroPedido").ToString)
                cell.CellStyle = FontEstilo
                i += 1

                cell = row.CreateCell(i)
                cell.SetCellValue(row1("numeroFactura").ToString)
                cell.CellStyle = FontEstilo
                i += 1

                cell = row.CreateCell(i)
                ' Observaciones2 is always column 3, whatever Empresa is.
                cell.SetCellValue(row1("Observaciones2").ToString)
                cell.CellStyle = FontEstilo
                i += 1

                cell = row.CreateCell(i)
                cell.SetCellValue(row1("cliente").ToString)
                cell.CellStyle = FontEstilo
                i += 1

                cell = row.CreateCell(i)
                ' The value is turned into text and split at spaces: for "<date> <time>", element
                ' 0 is the date. An empty or null value gives a single empty element, so the date
                ' cell is simply left empty.
                cell.SetCellValue(row1("fechaHoraGeneradoPedido").ToString.Split(" ")(0))
                cell.CellStyle = FontEstilo
                i += 1

                cell = row.CreateCell(i)
                ' A value with no space has no element 1; the index error is caught and the hour
                ' cell is set empty instead of stopping the sheet. Only the token right after the
                ' first space is kept, so any further space-separated part is dropped.
                Try
                    cell.SetCellValue(row1("fechaHoraGeneradoPedido").ToString.Split(" ")(1))
                Catch ex As Exception
                    cell.SetCellValue("")
                End Try
                cell.CellStyle = FontEstilo
                i += 1

                cell = row.CreateCell(i)
                cell.SetCellValue(row1("fechaHoraInicioAlistamientoPedido").ToString.ToString.Split(" ")(0))
                cell.CellStyle = FontEstilo
                i += 1

                cell = row.CreateCell(i)
                Try
                    cell.SetCellValue(row1("fechaHoraInicioAlistamientoPedido").ToString.ToString.Split(" ")(1))
                Catch ex As Exception
                    cell.SetCellValue("")
                End Try
                cell.CellStyle = FontEstilo
                i += 1

                cell = row.CreateCell(i)
                cell.SetCellValue(row1("fechaHoraTerminaAlistamientoPedido").ToString.ToString.Split(" ")(0))
                cell.CellStyle = FontEstilo
                i += 1

                cell = row.CreateCell(i)
                Try
                    cell.SetCellValue(row1("fechaHoraTerminaAlistamientoPedido").ToString.ToString.Split(" ")(1))
                Catch ex As Exception
                    cell.SetCellValue("")
                End Try
                cell.CellStyle = FontEstilo
                i += 1

                cell = row.CreateCell(i)
                cell.SetCellValue(row1("fechaHoraDespacho").ToString.ToString.Split(" ")(0))
                cell.CellStyle = FontEstilo
                i += 1

                cell = row.CreateCell(i)
                Try
                    cell.SetCellValue(row1("fechaHoraDespacho").ToString.ToString.Split(" ")(1))
                Catch ex As Exception
                    cell.SetCellValue("")
                End Try
                cell.CellStyle = FontEstilo
                i += 1

                ' Importadora rows get 19 cells (columns 0 to 18): the fixed columns, the
                ' invoicing date and hour, ciudad, zona, Observaciones and the document state. Any
                ' other Empresa gets 29 cells (0 to 28) with additional receipt, archive and
                ' invoice tracking pairs.
                If Empresa = "Importadora" Then

                    cell = row.CreateCell(i)
                    ' Invoicing date and hour go in columns 13 and 14 for Importadora.
                    cell.SetCellValue(row1("fechaHoraFacturacion").ToString.ToString.Split(" ")(0))
                    cell.CellStyle = FontEstilo
                    i += 1

                    cell = row.CreateCell(i)
                    Try
                        cell.SetCellValue(row1("fechaHoraFacturacion").ToString.ToString.Split(" ")(1))
                    Catch ex As Exception
                        cell.SetCellValue("")
                    End Try
                    cell.CellStyle = FontEstilo
                    i += 1

                    cell = row.CreateCell(i)
                    ' ciudad and zona follow in columns 15 and 16.
                    cell.SetCellValue(row1("ciudad").ToString)
                    cell.CellStyle = FontEstilo
                    i += 1

                    cell = row.CreateCell(i)
                    cell.SetCellValue(row1("zona").ToString)
                    cell.CellStyle = FontEstilo
                    i += 1

                    cell = row.CreateCell(i)
                    cell.SetCellValue(row1("Observaciones").ToString)
                    ' ToUpper makes the match case-insensitive, and URGENTE is tested first. A
                    ' note such as "urgente - esperando" therefore gets the urgent style.
                    If row1("Observaciones").ToString.ToUpper.Contains("URGENTE") Then
                        cell.CellStyle = FontConteoUrgente

                    ElseIf row1("Observaciones").ToString.ToUpper.Contains("ESPERANDO") Then
                        cell.CellStyle = stylePedidoEsperando
                    Else

                        cell.CellStyle = FontEstilo
                    End If

                    i += 1

                    ' Configuration entry 306 is a format string whose {0} receives numeroPedido
                    ' and whose {1} receives "PED"; entry 29 is passed along to SeleccionarSelect.
                    ' Any returned row marks the record ANULADO. No rows, or any exception in the
                    ' lookup, leaves ACTIVO, because the value is reset at the start of this
                    ' block.
                    Try
                        Estado = "ACTIVO"
                        Dim sqlExisteNotaCredito As String = String.Format(RutaPrincipal.DatosConfiguracion(306), row1("numeroPedido").ToString, "PED")
                        Dim ejecutarSelectNotaCredito As DataSet = EjecutarSelect.SeleccionarSelect(sqlExisteNotaCredito, RutaPrincipal.DatosConfiguracion(29))

                        ' The loop body runs at most once, so it works as a check that Rows.Count
                        ' is greater than 0.
                        For j As Integer = 0 To ejecutarSelectNotaCredito.Tables("EjecucionSelect").Rows.Count - 1
                            Estado = "ANULADO"
                            Exit For
                        Next

                    Catch ex As Exception

                    End Try

                    cell = row.CreateCell(i)
                    ' The state is the last cell, column 18 in this layout.
                    cell.SetCellValue(Estado)
                    cell.CellStyle = FontEstilo
                    i += 1


                Else

                    ' Tracking pairs for the non-Importadora layout start at column 13: driver
                    ' receipt, archive, invoicing, invoice dispatch, invoice receipt and invoice
                    ' archive, each split into a date and an hour.
                    cell = row.CreateCell(i)
                    cell.SetCellValue(row1("fechaHoraRecibidoPedidoConductor").ToString.ToString.Split(" ")(0))
                    cell.CellStyle = FontEstilo
                    i += 1

                    cell = row.CreateCell(i)
                    Try
                        cell.SetCellValue(row1("fechaHoraRecibidoPedidoConductor").ToString.ToString.Split(" ")(1))
                    Catch ex As Exception
                        cell.SetCellValue("")
                    End Try
                    cell.CellStyle = FontEstilo
                    i += 1

                    cell = row.CreateCell(i)
                    cell.SetCellValue(row1("fechaHoraArchivo").ToString.ToString.Split(" ")(0))
                    cell.CellStyle = FontEstilo
                    i += 1

                    cell = row.CreateCell(i)
                    Try


                        cell.SetCellValue(row1("fechaHoraArchivo").ToString.ToString.Split(" ")(1))
                    Catch ex As Exception
                        cell.SetCellValue("")
                    End Try
                    cell.CellStyle = FontEstilo
                    i += 1

                    cell = row.CreateCell(i)
                    cell.SetCellValue(row1("fechaHoraFacturacion").ToString.ToString.Split(" ")(0))
                    cell.CellStyle = FontEstilo
                    i += 1

                    cell = row.CreateCell(i)
                    Try
                        cell.SetCellValue(row1("fechaHoraFacturacion").ToString.ToString.Split(" ")(1))
                    Catch ex As Exception
                        cell.SetCellValue("")
                    End Try
                    cell.CellStyle = FontEstilo
                    i += 1

                    cell = row.CreateCell(i)
                    cell.SetCellValue(row1("fechaHoraDespachoFactura").ToString.ToString.Split(" ")(0))
                    cell.CellStyle = FontEstilo
                    i += 1

                    cell = row.CreateCell(i)
                    Try
                        cell.SetCellValue(row1("fechaHoraDespachoFactura").ToString.ToString.Split(" ")(1))
                    Catch ex As Exception
                        cell.SetCellValue("")
                    End Try
                    cell.CellStyle = FontEstilo
                    i += 1

                    cell = row.CreateCell(i)
                    cell.SetCellValue(row1("fechaHoraFacturaRecibidaSatisfaccion").ToString.ToString.Split(" ")(0))
                    cell.CellStyle = FontEstilo
                    i += 1

                    cell = row.CreateCell(i)
                    Try
                        cell.SetCellValue(row1("fechaHoraFacturaRecibidaSatisfaccion").ToString.ToString.Split(" ")(1))
                    Catch ex As Exception
                        cell.SetCellValue("")
                    End Try
                    cell.CellStyle = FontEstilo
                    i += 1

                    cell = row.CreateCell(i)
                    cell.SetCellValue(row1("fechaHoraArchivoFactura").ToString.ToString.Split(" ")(0))
                    cell.CellStyle = FontEstilo
                    i += 1

                    cell = row.CreateCell(i)
                    Try
                        cell.SetCellValue(row1("fechaHoraArchivoFactura").ToString.ToString.Split(" ")(1))
                    Catch ex As Exception
                        cell.SetCellValue("")
                    End Try
                    cell.CellStyle = FontEstilo
                    i += 1

                    cell = row.CreateCell(i)
                    ' ciudad, zona, Observaciones and the state take columns 25 to 28 in this
                    ' layout.
                    cell.SetCellValue(row1("ciudad").ToString)
                    cell.CellStyle = FontEstilo
                    i += 1

                    cell = row.CreateCell(i)
                    cell.SetCellValue(row1("zona").ToString)
                    cell.CellStyle = FontEstilo
                    i += 1

                    cell = row.CreateCell(i)
                    cell.SetCellValue(row1("Observaciones").ToString)
                    ' The same case-insensitive URGENTE-before-ESPERANDO choice as in the
                    ' Importadora branch.
                    If row1("Observaciones").ToString.ToUpper.Contains("URGENTE") Then
                        cell.CellStyle = FontConteoUrgente
                    ElseIf row1("Observaciones").ToString.ToUpper.Contains("ESPERANDO") Then
                        cell.CellStyle = stylePedidoEsperando
                    Else

                        cell.CellStyle = FontEstilo
                    End If

                    i += 1

                    'Revisamos si el pedido tiene nota credito para el archivo maestro para saber el estado
                    Try
                        Estado = "ACTIVO"
                        ' The same lookup, issued once for each record, so the number of queries
                        ' grows with the number of rows.
                        Dim sqlExisteNotaCredito As String = String.Format(RutaPrincipal.DatosConfiguracion(306), row1("numeroPedido").ToString, "PED")
                        Dim ejecutarSelectNotaCredito As DataSet = EjecutarSelect.SeleccionarSelect(sqlExisteNotaCredito, RutaPrincipal.DatosConfiguracion(29))

                        For j As Integer = 0 To ejecutarSelectNotaCredito.Tables("EjecucionSelect").Rows.Count - 1
                            Estado = "ANULADO"
                            Exit For
                        Next

                    Catch ex As Exception

                    End Try

                    cell = row.CreateCell(i)
                    cell.SetCellValue(Estado)
                    cell.CellStyle = FontEstilo
                    i += 1

                End If



                ' Advanced only after a full row has been written.
                FilaExcel += 1
            Next

            ' Columns 0 to 17 are fitted to their final content; later columns keep the width they
            ' got in the header loop.
            hssfsheet.AutoSizeColumn(0)
            hssfsheet.AutoSizeColumn(1)
            hssfsheet.AutoSizeColumn(2)
            hssfsheet.AutoSizeColumn(3)
            hssfsheet.AutoSizeColumn(4)
            hssfsheet.AutoSizeColumn(5)
            hssfsheet.AutoSizeColumn(6)
            hssfsheet.AutoSizeColumn(7)
            hssfsheet.AutoSizeColumn(8)
            hssfsheet.AutoSizeColumn(9)
            hssfsheet.AutoSizeColumn(10)
            hssfsheet.AutoSizeColumn(11)
            hssfsheet.AutoSizeColumn(12)
            hssfsheet.AutoSizeColumn(13)
            hssfsheet.AutoSizeColumn(14)
            hssfsheet.AutoSizeColumn(15)
            hssfsheet.AutoSizeColumn(16)
            hssfsheet.AutoSizeColumn(17)

        Catch ex As Exception

            ' The sheet stays in the workbook with the rows written so far, and GenearArchivoExcel
            ' still writes the file, replacing the message below with the path.
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")

            ' The message is kept only until GenearArchivoExcel's write succeeds.
            Mensaje = ex.Message

        End Try


    End Sub

    ''' <summary>
    ''' Adds the "Reporte Despachos" sheet with the same styles and title layout as the logistics
    ''' sheet. For Importadora it reads the EjecucionSelect table into 17 columns; for any other
    ''' Empresa it reads every table of the DataSet into 31 columns and skips consecutive records of
    ''' the same document. Each record has its own Try, so a failing record is dropped and only its
    ''' message is kept.
    ''' </summary>
    Private Sub CrearDespachos(conjuntoDatosResultado As DataSet, Empresa As String)

        Try
            'Preparamos la fuente que vamos a utilizar

            'EL COLOR DEBE ESTAR EN FORMATO COLOR INDEX

            'OBTENEMOS LA ID DEL COLOR DEL FONDO Y LA PALETA CORRECTA
            'https://github.com/tonyqus/npoi/issues/98

            Dim fontCustor As IFont = hssfworkbook.CreateFont
            fontCustor.FontHeightInPoints = CType(10, Short)

            Dim blueBoldFont As IFont = hssfworkbook.CreateFont
            blueBoldFont.Color = CShort(9)
            blueBoldFont.FontHeightInPoints = 12

            Dim yellowBoldFont As IFont = hssfworkbook.CreateFont
            yellowBoldFont.Color = CShort(8)
            yellowBoldFont.FontHeightInPoints = 12

            Dim blackBoldFont As IFont = hssfworkbook.CreateFont
            blackBoldFont.Color = CShort(10)
            blackBoldFont.FontHeightInPoints = 12

            Dim blackBoldFont2 As IFont = hssfworkbook.CreateFont
            blackBoldFont2.Color = CShort(12)
            blackBoldFont2.FontHeightInPoints = 12

            ' creamos el estilo para que use esta fuente
            Dim FontEstilo As ICellStyle = hssfworkbook.CreateCellStyle
            FontEstilo.SetFont(fontCustor)

            ' creamos el estilo para que use esta fuente
            Dim FontCabecera As ICellStyle = hssfworkbook.CreateCellStyle
            FontCabecera.FillForegroundColor = CType(18, Short)
            FontCabecera.FillPattern = FillPattern.SolidForeground
            FontCabecera.SetFont(blueBoldFont)

            ' creamos el estilo para que use esta fuente
            Dim FontTitulos As ICellStyle = hssfworkbook.CreateCellStyle
            FontTitulos.SetFont(yellowBoldFont)

            ' creamos el estilo para que use esta fuente
            Dim FontConteoUrgente As ICellStyle = hssfworkbook.CreateCellStyle
            FontConteoUrgente.SetFont(blackBoldFont)

            ' creamos el estilo para que use esta fuente
            Dim stylePedidoEsperando As ICellStyle = hssfworkbook.CreateCellStyle
            stylePedidoEsperando.SetFont(blackBoldFont2)

            'creamos la hoja dentro del libro
            Dim hssfsheet As ISheet = hssfworkbook.CreateSheet("Reporte Despachos")
            'establecemos el color de la pestaña
            hssfsheet.TabColorIndex = CType(10, Short)

            ' Row 0 holds the title and row 2 the header, as on the logistics sheet.
            Dim row As IRow = hssfsheet.CreateRow(0)

            Dim cell As ICell = row.CreateCell(0)

            cell.CellStyle = FontTitulos

            cell.SetCellValue("CONTROL DE DESPACHOS")
            ' This is the same shared-style wrap setting as on the logistics sheet, applied to
            ' this workbook's new FontTitulos.
            cell.CellStyle.WrapText = True
            'UNIMOS LAS COLUMNAS
            Dim cellRangeAddress As New CellRangeAddress(0, 0, 0, 12)
            ' The title region again spans columns 0 to 12, even though the dispatch layouts have
            ' more columns.
            hssfsheet.AddMergedRegion(cellRangeAddress)

            cell = row.CreateCell(5)
            cell.CellStyle = FontEstilo

            'CREAMOS EL ENCABEZADO DEL ARCHIVO
            row = hssfsheet.CreateRow(2)
            Dim NombreColumnasEncabezado As String = ""

            ' Header and data for Importadora are both built inside this branch and line up by
            ' position: 17 headers for cells 0 to 16.
            If Empresa = "Importadora" Then

                ' vbTab is concatenated in front of SUBTOTAL, so that header text starts with a
                ' tab character.
                NombreColumnasEncabezado = ",FACTURA No,FECHA FACTURA,HORA FACTURA,TRANSPORTADORA,CIUDAD,CLIENTE,TIPO ENVIO," & vbTab & "SUBTOTAL,COSTO FLETE,GUIA No,PESO,UNIDADES,VENDEDOR,OBSERVACIONES,ESTADO DEL DOCUMENTO,EMPACADOR"
                Dim StrArr() As String
                StrArr = NombreColumnasEncabezado.Split(",")

                'Recorremos los encabezamientos para crearlos en la fila de encabezado
                For c As Integer = 0 To StrArr.Length - 1
                    Dim Dato As String = StrArr(c)
                    ' AutoSizeColumn runs before the header cell is created, so it measures only
                    ' what the column already holds; the final sizing after the data covers
                    ' columns 0 to 18.
                    hssfsheet.AutoSizeColumn(c)
                    cell = row.CreateCell(c)
                    cell.SetCellValue(Dato)
                    cell.CellStyle = FontCabecera

                Next

                Dim FilaExcel As Long = 3
                Dim i As Long = 0

                ' Shared by all records and reset to ACTIVO inside each record's lookup.
                Dim Estado As String = "ACTIVO"

                ' Agregamos la informacion a la hoja de Excel
                For Each row1 As Object In conjuntoDatosResultado.Tables("EjecucionSelect").Rows

                    ' On an exception, the rest of the record is skipped, Mensaje takes the
                    ' message, and FilaExcel is not advanced, so the next record is written at the
                    ' same row index.
                    Try
                        i = 0
                        row = hssfsheet.CreateRow(FilaExcel)

                        cell = row.CreateCell(i)
                        cell.SetCellValue(FilaExcel - 2)
                        cell.CellStyle = FontEstilo
                        i += 1

                        cell = row.CreateCell(i)
                        ' Every "FV" in the number is removed, so "FV1234" shows as "1234".
                        cell.SetCellValue(row1("numeroDocumento").ToString.Replace("FV", ""))
                        cell.CellStyle = FontEstilo
                        i += 1

                        cell = row.CreateCell(i)
                        cell.SetCellValue(row1("fechaDocumento").ToString.Split(" ")(0))
                        cell.CellStyle = FontEstilo
                        i += 1


                        Try
                            ' The cell is created inside the Try, before indexing element 1, so
                            ' the Catch can clear that new cell when the value has no time part.
                            cell = row.CreateCell(i)
                            cell.SetCellValue(row1("fechaDocumento").ToString.Split(" ")(1))
                        Catch ex As Exception
                            cell.SetCellValue("")
                        End Try
                        cell.CellStyle = FontEstilo
                        i += 1

                        cell = row.CreateCell(i)
                        cell.SetCellValue(row1("transportadora").ToString)
                        cell.CellStyle = FontEstilo
                        i += 1

                        cell = row.CreateCell(i)
                        cell.SetCellValue(row1("ciudad").ToString)
                        cell.CellStyle = FontEstilo
                        i += 1

                        cell = row.CreateCell(i)
                        cell.SetCellValue(row1("cliente").ToString)
                        cell.CellStyle = FontEstilo
                        i += 1

                        cell = row.CreateCell(i)
                        cell.SetCellValue(row1("tipoEnvio").ToString)
                        cell.CellStyle = FontEstilo
                        i += 1

                        cell = row.CreateCell(i)
                        ' subtotal is written as text, unlike the row counter.
                        cell.SetCellValue(row1("subtotal").ToString)
                        cell.CellStyle = FontEstilo
                        i += 1

                        cell = row.CreateCell(i)
                        ' The raw costoFlete value is passed to DarFormatoValor with "." and ","
                        ' as arguments, and the result is prefixed with "$". The cell uses
                        ' FontTitulos, including its wrap setting, rather than the plain style.
                        cell.SetCellValue("$" & FormatearValoresAEstandarDIAN.DarFormatoValor(".", ",", row1("costoFlete"), True, False).ToString)
                        cell.CellStyle = FontTitulos
                        i += 1

                        cell = row.CreateCell(i)
                        cell.SetCellValue(row1("numeroGuia").ToString)
                        cell.CellStyle = FontEstilo
                        i += 1

                        cell = row.CreateCell(i)
                        cell.SetCellValue(row1("peso").ToString)
                        cell.CellStyle = FontEstilo
                        i += 1

                        cell = row.CreateCell(i)
                        cell.SetCellValue(row1("unidades").ToString)
                        cell.CellStyle = FontEstilo
                        i += 1

                        cell = row.CreateCell(i)
                        cell.SetCellValue(row1("vendedor").ToString)
                        cell.CellStyle = FontEstilo
                        i += 1

                        cell = row.CreateCell(i)
                        cell.SetCellValue(row1("Observaciones").ToString)

                        ' The same case-insensitive choice as on the logistics sheet, with URGENTE
                        ' taking priority over ESPERANDO.
                        If row1("Observaciones").ToString.ToUpper.Contains("URGENTE") Then
                            cell.CellStyle = FontConteoUrgente

                        ElseIf row1("Observaciones").ToString.ToUpper.Contains("ESPERANDO") Then
                            cell.CellStyle = stylePedidoEsperando

                        Else

                            cell.CellStyle = FontEstilo
                        End If

                        i += 1

                        'Revisamos si el pedido tiene nota credito para el archivo maestro para saber el estado
                        Try
                            Estado = "ACTIVO"
                            ' The lookup uses the unmodified document number. If it contains a
                            ' space, only the second token is kept, so "FV 1234" becomes "1234";
                            ' without a space the text is used as is, with "FV" included.
                            Dim DocNotaCredito As String = row1("numeroDocumento").ToString

                            If DocNotaCredito.Contains(" ") Then
                                DocNotaCredito = DocNotaCredito.Split(" ")(1)
                            End If

                            ' In this layout the second format argument is always the literal
                            ' "FV".
                            Dim sqlExisteNotaCredito As String = String.Format(RutaPrincipal.DatosConfiguracion(306), DocNotaCredito, "FV")

                            Dim ejecutarSelectNotaCredito As DataSet = EjecutarSelect.SeleccionarSelect(sqlExisteNotaCredito, RutaPrincipal.DatosConfiguracion(29))

                            For j As Integer = 0 To ejecutarSelectNotaCredito.Tables("EjecucionSelect").Rows.Count - 1
                                Estado = "ANULADO"
                                Exit For
                            Next

                        Catch ex As Exception

                        End Try

                        cell = row.CreateCell(i)
                        cell.SetCellValue(Estado)
                        cell.CellStyle = FontEstilo
                        i += 1

                        cell = row.CreateCell(i)
                        ' Empacador is the last of the 17 cells, column 16.
                        cell.SetCellValue(row1("Empacador").ToString)
                        cell.CellStyle = FontEstilo
                        i += 1

                        ' Skipped when the record throws, which is why a failed record does not
                        ' leave a numbered gap.
                        FilaExcel += 1
                    Catch ex As Exception

                        ' Only the message is stored; this catch does not log through
                        ' ProcesarEventos, and a later failure overwrites the message.
                        Mensaje = ex.Message
                    End Try

                Next
                'Fin de la agregada de los Detalles a la hoja de Excel

            Else
                'EMPIEZA EL REPORTE DE LA DISTRIBUIDORA

                NombreColumnasEncabezado = ",TIPO DOCUMENTO,DOCUMENTO No, FECHA DESPACHO DOCUMENTO PEDIDO,HORA DESPACHO DOCUMENTO PEDIDO ,FECHA DESPACHO FACTURA DE VENTA,HORA DESPACHO FACTURA DE VENTA,FECHA RECIBIDO DOCUMENTO PEDIDO,HORA RECIBIDO DOCUMENTO PEDIDO,FECHA HORA RECIBIDO DOCUMENTO FACTURA DE VENTA,FECHA HORA RECIBIDO DOCUMENTO FACTURA DE VENTA,FECHA ARCHIVO PEDIDO,HORA ARCHIVO PEDIDO,FECHA ARCHIVO FACTURA DE VENTA,HORA ARCHIVO FACTURA DE VENTA, FECHA DOCUMENTO,HORA DOCUMENTO,TRANSPORTADORA,CIUDAD,CLIENTE,TIPO ENVIO," & vbTab & "SUBTOTAL,COSTO FLETE,GUIA No,PESO,UNIDADES,VENDEDOR,OBSERVACIONES,ESTADO,CAUSA ESTADO,ESTADO DEL DOCUMENTO"

                Dim StrArr() As String
                ' This header splits into 31 elements, including the empty first one, for cells 0
                ' to 30 below.
                StrArr = NombreColumnasEncabezado.Split(",")

                'Recorremos los encabezamientos para crearlos en la fila de encabezado
                For c As Integer = 0 To StrArr.Length - 1
                    Dim Dato As String = StrArr(c)
                    hssfsheet.AutoSizeColumn(c)
                    cell = row.CreateCell(c)
                    cell.SetCellValue(Dato)
                    cell.CellStyle = FontCabecera

                Next

                ' Numbering and row placement follow the same rule as the other layouts: the first
                ' written document is row index 3 with counter 1.
                Dim FilaExcel As Long = 3
                Dim i As Long = 0


                ' Holds the number of the last document written. It is not reset between tables,
                ' so the comparison also spans table boundaries.
                Dim DocumentoAnterior As String = ""
                Dim DocumentoCabecera As String = ""
                ' An upper-cased, trimmed copy of tipoDocumento, used only to choose the date
                ' pairs; the displayed value keeps its original case.
                Dim TipoDocumento As String = ""
                ' Reset to ACTIVO inside each document's lookup before the query runs.
                Dim EstadoDocumento As String = "ACTIVO"

                ' Unlike the other layouts, every table in the DataSet is read in order, not only
                ' EjecucionSelect.
                For tablas = 0 To conjuntoDatosResultado.Tables.Count - 1
                    ' Agregamos la informacion a la hoja de Excel
                    For Each row1 As Object In conjuntoDatosResultado.Tables(tablas).Rows

                        Try
                            DocumentoCabecera = row1("numeroDocumento").ToString.Replace("FV", "")

                            ' Only the first of consecutive records with the same number is
                            ' written, and a duplicate must be adjacent to be skipped. For
                            ' example, FV10, FV10, 7, FV10 give three rows: 10, 7, 10.
                            If DocumentoCabecera <> DocumentoAnterior Then

                                ' Updated before any cell is written, so if this record fails, its
                                ' following duplicates are still skipped.
                                DocumentoAnterior = DocumentoCabecera
                                i = 0
                                row = hssfsheet.CreateRow(FilaExcel)

                                cell = row.CreateCell(0)
                                cell.SetCellValue(FilaExcel - 2)
                                cell.CellStyle = FontEstilo
                                i += 1

                                cell = row.CreateCell(1)
                                TipoDocumento = row1("tipoDocumento").ToString.ToUpper.Trim()
                                ' Displayed with every "FV" removed, in its original case.
                                cell.SetCellValue(row1("tipoDocumento").ToString.Replace("FV", ""))
                                cell.CellStyle = FontEstilo
                                i += 1

                                cell = row.CreateCell(i)
                                cell.SetCellValue(row1("numeroDocumento").ToString.Replace("FV", ""))
                                cell.CellStyle = FontEstilo
                                i += 1

                                ' Each date block always writes exactly two cells: real values
                                ' when the type matches, empty strings otherwise, so later columns
                                ' keep fixed positions. PEDIDO fills columns 3-4, 7-8 and 11-12,
                                ' FACTURA fills 5-6, 9-10 and 13-14, and any other type leaves all
                                ' six pairs empty.
                                If TipoDocumento = "PEDIDO" Then
                                    cell = row.CreateCell(i)
                                    cell.SetCellValue(row1("fechaHoraDespacho").ToString.Split(" ")(0))
                                    cell.CellStyle = FontEstilo
                                    i += 1

                                    Try
                                        cell = row.CreateCell(i)
                                        cell.SetCellValue(row1("fechaHoraDespacho").ToString.Split(" ")(1))
                                    Catch ex As Exception
                                        cell.SetCellValue("")
                                    End Try
                                    cell.CellStyle = FontEstilo
                                    i += 1
                                Else
                                    cell = row.CreateCell(i)
                                    cell.SetCellValue("")
                                    cell.CellStyle = FontEstilo
                                    i += 1

                                    cell = row.CreateCell(i)
                                    cell.SetCellValue("")
                                    cell.CellStyle = FontEstilo
                                    i += 1

                                End If
                                If TipoDocumento = "FACTURA" Then
                                    cell = row.CreateCell(i)
                                    cell.SetCellValue(row1("fechaHoraDespachoFactura").ToString.Split(" ")(0))
                                    cell.CellStyle = FontEstilo
                                    i += 1

                                    Try
                                        cell = row.CreateCell(i)
                                        cell.SetCellValue(row1("fechaHoraDespachoFactura").ToString.Split(" ")(1))
                                    Catch ex As Exception
                                        cell.SetCellValue("")
                                    End Try
                                    cell.CellStyle = FontEstilo
                                    i += 1
                                Else
                                    cell = row.CreateCell(i)
                                    cell.SetCellValue("")
                                    cell.CellStyle = FontEstilo
                                    i += 1

                                    cell = row.CreateCell(i)
                                    cell.SetCellValue("")
                                    cell.CellStyle = FontEstilo
                                    i += 1
                                End If

                                If TipoDocumento = "PEDIDO" Then
                                    cell = row.CreateCell(i)
                                    cell.SetCellValue(row1("fechaHoraRecibidoPedidoConductor").ToString.Split(" ")(0))
                                    cell.CellStyle = FontEstilo
                                    i += 1

                                    Try
                                        cell = row.CreateCell(i)
                                        cell.SetCellValue(row1("fechaHoraRecibidoPedidoConductor").ToString.Split(" ")(1))
                                    Catch ex As Exception
                                        cell.SetCellValue("")
                                    End Try
                                    cell.CellStyle = FontEstilo
                                    i += 1
                                Else
                                    cell = row.CreateCell(i)
                                    cell.SetCellValue("")
                                    cell.CellStyle = FontEstilo
                                    i += 1

                                    cell = row.CreateCell(i)
                                    cell.SetCellValue("")
                                    cell.CellStyle = FontEstilo
                                    i += 1
                                End If
                                If TipoDocumento = "FACTURA" Then
                                    cell = row.CreateCell(i)
                                    cell.SetCellValue(row1("fechaHoraFacturaRecibidaSatisfaccion").ToString.Split(" ")(0))
                                    cell.CellStyle = FontEstilo
                                    i += 1

                                    Try
                                        cell = row.CreateCell(i)
                                        cell.SetCellValue(row1("fechaHoraFacturaRecibidaSatisfaccion").ToString.Split(" ")(1))
                                    Catch ex As Exception
                                        cell.SetCellValue("")
                                    End Try
                                    cell.CellStyle = FontEstilo
                                    i += 1
                                Else
                                    cell = row.CreateCell(i)
                                    cell.SetCellValue("")
                                    cell.CellStyle = FontEstilo
                                    i += 1

                                    cell = row.CreateCell(i)
                                    cell.SetCellValue("")
                                    cell.CellStyle = FontEstilo
                                    i += 1
                                End If
                                If TipoDocumento = "PEDIDO" Then
                                    cell = row.CreateCell(i)
                                    cell.SetCellValue(row1("fechaHoraArchivo").ToString.Split(" ")(0))
                                    cell.CellStyle = FontEstilo
                                    i += 1

                                    Try
                                        cell = row.CreateCell(i)
                                        cell.SetCellValue(row1("fechaHoraArchivo").ToString.Split(" ")(1))
                                    Catch ex As Exception
                                        cell.SetCellValue("")
                                    End Try
                                    cell.CellStyle = FontEstilo
                                    i += 1
                                Else
                                    cell = row.CreateCell(i)
                                    cell.SetCellValue("")
                                    cell.CellStyle = FontEstilo
                                    i += 1

                                    cell = row.CreateCell(i)
                                    cell.SetCellValue("")
                                    cell.CellStyle = FontEstilo
                                    i += 1

                                End If
                                If TipoDocumento = "FACTURA" Then
                                    cell = row.CreateCell(i)
                                    cell.SetCellValue(row1("fechaHoraArchivoFactura").ToString.ToString.Split(" ")(0))
                                    cell.CellStyle = FontEstilo
                                    i += 1

                                    cell = row.CreateCell(i)
                                    Try
                                        cell.SetCellValue(row1("fechaHoraArchivoFactura").ToString.ToString.Split(" ")(1))
                                    Catch ex As Exception
                                        cell.SetCellValue("")
                                    End Try
                                    cell.CellStyle = FontEstilo
                                    i += 1
                                Else
                                    cell = row.CreateCell(i)
                                    cell.SetCellValue("")
                                    cell.CellStyle = FontEstilo
                                    i += 1

                                    cell = row.CreateCell(i)
                                    cell.SetCellValue("")
                                    cell.CellStyle = FontEstilo
                                    i += 1
                                End If

                                ' Columns 15 and 16 come from fechaDocumento for every document
                                ' type.
                                cell = row.CreateCell(i)
                                cell.SetCellValue(row1("fechaDocumento").ToString.Split(" ")(0))
                                cell.CellStyle = FontEstilo
                                i += 1


                                Try
                                    cell = row.CreateCell(i)
                                    cell.SetCellValue(row1("fechaDocumento").ToString.Split(" ")(1))
                                Catch ex As Exception
                                    cell.SetCellValue("")
                                End Try
                                cell.CellStyle = FontEstilo
                                i += 1

                                cell = row.CreateCell(i)
                                cell.SetCellValue(row1("transportadora").ToString)
                                cell.CellStyle = FontEstilo
                                i += 1

                                cell = row.CreateCell(i)
                                cell.SetCellValue(row1("ciudad").ToString)
                                cell.CellStyle = FontEstilo
                                i += 1

                                cell = row.CreateCell(i)
                                cell.SetCellValue(row1("cliente").ToString)
                                cell.CellStyle = FontEstilo
                                i += 1

                                cell = row.CreateCell(i)
                                cell.SetCellValue(row1("tipoEnvio").ToString)
                                cell.CellStyle = FontEstilo
                                i += 1

                                cell = row.CreateCell(i)
                                cell.SetCellValue(row1("subtotal").ToString)
                                cell.CellStyle = FontEstilo
                                i += 1

                                cell = row.CreateCell(i)
                                ' The same freight formatting and style as in the Importadora
                                ' layout.
                                cell.SetCellValue("$" & FormatearValoresAEstandarDIAN.DarFormatoValor(".", ",", row1("costoFlete"), True, False).ToString)
                                cell.CellStyle = FontTitulos
                                i += 1

                                cell = row.CreateCell(i)
                                cell.SetCellValue(row1("numeroGuia").ToString)
                                cell.CellStyle = FontEstilo
                                i += 1

                                cell = row.CreateCell(i)
                                cell.SetCellValue(row1("peso").ToString)
                                cell.CellStyle = FontEstilo
                                i += 1

                                cell = row.CreateCell(i)
                                cell.SetCellValue(row1("unidades").ToString)
                                cell.CellStyle = FontEstilo
                                i += 1

                                cell = row.CreateCell(i)
                                cell.SetCellValue(row1("vendedor").ToString)
                                cell.CellStyle = FontEstilo
                                i += 1

                                cell = row.CreateCell(i)
                                cell.SetCellValue(row1("Observaciones").ToString)

                                If row1("Observaciones").ToString.ToUpper.Contains("URGENTE") Then
                                    cell.CellStyle = FontConteoUrgente

                                ElseIf row1("Observaciones").ToString.ToUpper.Contains("ESPERANDO") Then
                                    cell.CellStyle = stylePedidoEsperando
                                Else

                                    cell.CellStyle = FontEstilo
                                End If

                                i += 1

                                cell = row.CreateCell(i)
                                ' estado and causaEstado come straight from the record, in columns
                                ' 28 and 29; the computed state goes in column 30.
                                cell.SetCellValue(row1("estado").ToString)
                                cell.CellStyle = FontEstilo
                                i += 1

                                cell = row.CreateCell(i)
                                cell.SetCellValue(row1("causaEstado").ToString)
                                cell.CellStyle = FontEstilo
                                i += 1

                                'Revisamos si el pedido tiene nota credito para el archivo maestro para saber el estado
                                Try
                                    EstadoDocumento = "ACTIVO"
                                    ' After the space split, a number containing "FV" is queried
                                    ' as "FV" with every "FV" removed; otherwise it is queried as
                                    ' "PED". For example, "FV500" and "A FV500" both give 500 with
                                    ' "FV", while "500" gives 500 with "PED".
                                    Dim DocNotaCredito As String = row1("numeroDocumento").ToString

                                    If DocNotaCredito.Contains(" ") Then
                                        DocNotaCredito = DocNotaCredito.Split(" ")(1)
                                    End If

                                    Dim Origen As String = "FV"

                                    If Not DocNotaCredito.Contains("FV") Then
                                        Origen = "PED"
                                    End If

                                    DocNotaCredito = DocNotaCredito.Replace("FV", "")

                                    Dim sqlExisteNotaCredito As String = String.Format(RutaPrincipal.DatosConfiguracion(306), DocNotaCredito, Origen)

                                    Dim ejecutarSelectNotaCredito As DataSet = EjecutarSelect.SeleccionarSelect(sqlExisteNotaCredito, RutaPrincipal.DatosConfiguracion(29))

                                    ' As in the other lookups, any returned row means ANULADO, and
                                    ' an exception leaves ACTIVO.
                                    For j As Integer = 0 To ejecutarSelectNotaCredito.Tables("EjecucionSelect").Rows.Count - 1
                                        EstadoDocumento = "ANULADO"
                                        Exit For
                                    Next

                                Catch ex As Exception

                                End Try

                                cell = row.CreateCell(i)
                                cell.SetCellValue(EstadoDocumento)
                                cell.CellStyle = FontEstilo
                                i += 1

                                ' Advanced only in the new-document branch, so skipped duplicates
                                ' take no row.
                                FilaExcel += 1
                            End If

                        Catch ex As Exception

                            ' A failing record leaves FilaExcel unchanged, so the next written
                            ' document uses the same row index.
                            Mensaje = ex.Message
                        End Try

                    Next
                    'Fin de la agregada de los Detalles para la Distribuidora
                Next

            End If

            ' Columns 0 to 18 are fitted to their content; columns 19 to 30 of the Distribuidora
            ' layout are not sized here.
            hssfsheet.AutoSizeColumn(0)
            hssfsheet.AutoSizeColumn(1)
            hssfsheet.AutoSizeColumn(2)
            hssfsheet.AutoSizeColumn(3)
            hssfsheet.AutoSizeColumn(4)
            hssfsheet.AutoSizeColumn(5)
            hssfsheet.AutoSizeColumn(6)
            hssfsheet.AutoSizeColumn(7)
            hssfsheet.AutoSizeColumn(8)
            hssfsheet.AutoSizeColumn(9)
            hssfsheet.AutoSizeColumn(10)
            hssfsheet.AutoSizeColumn(11)
            hssfsheet.AutoSizeColumn(12)
            hssfsheet.AutoSizeColumn(13)
            hssfsheet.AutoSizeColumn(14)
            hssfsheet.AutoSizeColumn(15)
            hssfsheet.AutoSizeColumn(16)
            hssfsheet.AutoSizeColumn(17)
            hssfsheet.AutoSizeColumn(18)

        Catch ex As Exception

            ' As in CrearLogistico, the sheet stays in the workbook, and the file is still written
            ' with the rows added so far.
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")

            Mensaje = ex.Message

        End Try


    End Sub

End Class
