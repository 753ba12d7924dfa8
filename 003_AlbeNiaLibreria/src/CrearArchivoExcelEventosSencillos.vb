' Builds a monthly spreadsheet report of event records. EscribirEventosAExcel reads a multi-line
' configuration entry, queries the current month's rows for the active configuration, and passes
' the DataSet to GenearArchivoExcel. That method creates the workbook held in the hssfworkbook
' field and has CrearHoja1 fill one sheet. It then derives the output path, creates its folder,
' deletes any earlier file and writes the new one. CrearHoja1 must run after the workbook is
' created, because it builds its styles and sheet on that shared field. Each method catches its
' own exceptions and logs them through ProcesarEventos instead of rethrowing.
Imports System.IO
Imports AlbeNia.BaseDatos
Imports NPOI.HSSF.UserModel
Imports NPOI.HSSF.Util
Imports NPOI.HPSF
Imports NPOI.SS.UserModel

Public Class CrearArchivoExcelEventosSencillos
    Private ReadOnly EjecutarSelect As New EjecutarSelectSql
    ''' <summary>
    ''' Created fresh by GenearArchivoExcel and then filled by CrearHoja1, so it carries the
    ''' workbook between those two calls.
    ''' </summary>
    Dim hssfworkbook As Global.NPOI.HSSF.UserModel.HSSFWorkbook
    Private ReadOnly Eventos As New ProcesarEventos

    Public Sub EscribirEventosAExcel() 'HOJAS - EVENTOS
        Dim datosConSQL() As String
        Dim mes As String
        Dim selectSQL As String
        Dim conjuntoDatosResultado As DataSet

        Try
            datosConSQL = Split(DatosConfiguracion(278), vbCrLf)
            For i As Integer = 0 To datosConSQL.Length - 1
                datosConSQL(i) = datosConSQL(i).Replace(vbCrLf, "")
            Next

            ' Builds a year-month text that is matched with LIKE against Fecha; month 3 is padded
            ' to "03", so the filter matches any Fecha text containing the year, a dash and "03".
            mes = Date.Now.Year & "-" & Date.Now.Month.ToString.PadLeft(2, "0")
            ' Single quotes in the configuration name are doubled so the value stays inside its
            ' SQL string literal. The table name comes from entry 229 and the connection from
            ' entry 226.
            selectSQL = "SELECT * From " & DatosConfiguracion(229) & " WHERE configuracion ='" & CStr(DatosConfiguracion(0)).Replace("'", "''") & "' AND " & "Fecha like '%" & mes & "%'"
            If datosConSQL(0) <> "Todos" Then
                selectSQL = selectSQL & " AND TipoProcesamiento = '" & datosConSQL(0).Replace("'", "''") & "'"
            End If

            conjuntoDatosResultado = EjecutarSelect.SeleccionarSelect(selectSQL, DatosConfiguracion(226))
            GenearArchivoExcel(conjuntoDatosResultado, datosConSQL(1), datosConSQL)
        Catch ex As Exception
            ' Failures in reading configuration, querying or generating are logged as error
            ' events, and the method returns normally, so callers see no exception.
            Eventos.ProcesarEventos(EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub

    Private Sub GenearArchivoExcel(conjuntoDatosResultado As DataSet, columnas As String, parametrosGeneracionExcel() As String)
        ' A new workbook on each call replaces the shared field, so nothing from an earlier report
        ' carries over.
        hssfworkbook = New HSSFWorkbook()

        ' set document-properties extended: Company field
        Dim dsi As DocumentSummaryInformation = PropertySetFactory.CreateDocumentSummaryInformation()
        dsi.Company = "BRALEVIK"
        hssfworkbook.DocumentSummaryInformation = dsi
        ' set document-properties  summary 
        Dim si As SummaryInformation = PropertySetFactory.CreateSummaryInformation()
        si.Subject = "BRALEVIK - AlbeNiaAdaptador"
        hssfworkbook.SummaryInformation = si

        Try
            Dim convertirFechas As New ConvertirFechas
            Dim nombreHoja As String
            Dim nombreAno As String
            Dim nombreArchivoSalida As String

            ' The month name is used both as the sheet name and in the file name, together with
            ' the year from the next line.
            nombreHoja = convertirFechas.ConvertirFechaALetrasIngles(Date.Now.Month)
            nombreAno = Date.Now.Year

            ' If CrearHoja1 fails, it logs the error itself and returns, so the file below is
            ' still written with whatever part of the sheet was built.
            CrearHoja1(conjuntoDatosResultado, nombreHoja, columnas)


            nombreArchivoSalida = DatosConfiguracion(34) & parametrosGeneracionExcel(3) & nombreAno & nombreHoja & ".xls"
            If parametrosGeneracionExcel(3).ToString.Contains("*") Then
                nombreArchivoSalida = parametrosGeneracionExcel(3) & nombreAno & nombreHoja & ".xls"
                nombreArchivoSalida = nombreArchivoSalida.Replace("*", "")
            End If

            Dim directorio As New CrearDirectorios
            ' The target folder is created first so the write does not fail on a missing
            ' directory.
            directorio.CrearDirectorio(Path.GetDirectoryName(nombreArchivoSalida))

            ' A file from an earlier run for the same month is removed so that the new workbook
            ' replaces it.
            MoverYEliminarArchivos.EliminarArchivo(nombreArchivoSalida)

            Dim operacionesComunes As New OperacionesComunes
            operacionesComunes.WriteToFile(nombreArchivoSalida, hssfworkbook)

        Catch ex As Exception
            Eventos.ProcesarEventos(EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Lays out one sheet: an empty styled cell at row 0, the run date and month in rows 2 and 3,
    ''' headers in row 6, and one row per event from row 7 onward.
    ''' </summary>
    Private Sub CrearHoja1(conjuntoDatosResultado As DataSet, mes As String, columnas As String)
        Try
            Dim font As IFont = hssfworkbook.CreateFont()
            font.Color = HSSFColor.Black.Index
            font.IsBold = True
            font.FontHeightInPoints = 10

            Dim estiloCabecera As ICellStyle = hssfworkbook.CreateCellStyle()
            estiloCabecera.SetFont(font)

            Dim estiloDefault As ICellStyle = hssfworkbook.CreateCellStyle()
            ' The aqua AltBars fill with the bold font marks header cells, while estiloCabecera
            ' gives bold text with no fill.
            estiloDefault.FillForegroundColor = HSSFColor.Aqua.Index
            estiloDefault.FillPattern = FillPattern.AltBars
            estiloDefault.FillBackgroundColor = HSSFColor.Aqua.Index
            estiloDefault.SetFont(font)

            Dim estiloNumero As ICellStyle = hssfworkbook.CreateCellStyle()
            estiloNumero.DataFormat = HSSFDataFormat.GetBuiltinFormat("#,##0")

            Dim estiloNumeroNormal As ICellStyle = hssfworkbook.CreateCellStyle()
            estiloNumeroNormal.FillForegroundColor = HSSFColor.Aqua.Index
            estiloNumeroNormal.FillPattern = FillPattern.AltBars
            estiloNumeroNormal.FillBackgroundColor = HSSFColor.Aqua.Index
            estiloNumeroNormal.DataFormat = HSSFDataFormat.GetBuiltinFormat("#,##0")
            estiloNumeroNormal.SetFont(font)

            Dim estiloVacio As ICellStyle = hssfworkbook.CreateCellStyle()
            estiloVacio.FillForegroundColor = HSSFColor.Aqua.Index
            estiloVacio.FillPattern = FillPattern.AltBars
            estiloVacio.FillBackgroundColor = HSSFColor.Aqua.Index
            estiloVacio.SetFont(font)

            Dim sheet1 As ISheet = hssfworkbook.CreateSheet(mes)
            sheet1.TabColorIndex = HSSFColor.Red.Index

            '----
            Dim row As IRow
            Dim cell As ICell


            row = sheet1.CreateRow(0)
            cell = row.CreateCell(0)
            cell.SetCellValue("")
            cell.CellStyle = estiloCabecera

            '----
            row = sheet1.CreateRow(2)
            cell = row.CreateCell(0)
            cell.SetCellValue("Date")

            cell = row.CreateCell(1)
            cell.SetCellValue(Date.Now.ToShortDateString)
            cell.CellStyle = estiloCabecera

            '----
            row = sheet1.CreateRow(3)
            cell = row.CreateCell(0)
            cell.SetCellValue("Month")

            cell = row.CreateCell(1)
            cell.SetCellValue(mes)
            cell.CellStyle = estiloCabecera


            '----
            row = sheet1.CreateRow(6)
            ' A leading comma adds an empty header above the running-number column, and "Error" is
            ' appended for the message column. For example, "Status,Nit" becomes
            ' ",Status,Nit,Error", giving four cells: empty, Status, Nit and Error.
            columnas = "," & columnas & ",Error"
            Dim columnasArray As String() = columnas.Split(",")
            For i As Integer = 0 To columnasArray.Length - 1
                Dim columna As String = columnasArray(i)
                cell = row.CreateCell(i)
                cell.SetCellValue(columna)
                cell.CellStyle = estiloDefault
            Next

            '----
            Dim indexFila As Long = 7
            ' Data rows start at sheet row 7, directly under the header row, and this counter
            ' numbers them from 1 in column A.
            Dim nuemroRegistro As Long = 0
            For Each drEventos In conjuntoDatosResultado.Tables("EjecucionSelect").Rows()
                nuemroRegistro = nuemroRegistro + 1
                row = sheet1.CreateRow(indexFila)

                'A
                cell = row.CreateCell(0)
                cell.SetCellValue(nuemroRegistro)
                cell.CellStyle = estiloCabecera

                'B
                cell = row.CreateCell(1)
                Dim respuesta As String = ""
                ' An event counts as sent only when its mensajeError is blank after trimming; any
                ' other text marks it Not Sent.
                If drEventos("mensajeError").ToString.Trim() <> "" Then
                    respuesta = "Not Sent"
                Else
                    respuesta = "Sent"
                End If
                cell.SetCellValue(respuesta)
                cell.CellStyle = estiloCabecera

                'C
                cell = row.CreateCell(2)
                cell.SetCellValue(drEventos("nit").ToString)
                cell.CellStyle = estiloNumero

                'D
                cell = row.CreateCell(3)
                cell.SetCellValue(drEventos("nombreCliente").ToString)
                cell.CellStyle = estiloNumero

                'E
                cell = row.CreateCell(4)
                cell.SetCellValue(drEventos("fecha").ToString)
                cell.CellStyle = estiloNumero

                'F
                cell = row.CreateCell(5)
                cell.SetCellValue(drEventos("archivoProcesado").ToString)
                cell.CellStyle = estiloNumero

                'G
                cell = row.CreateCell(6)
                cell.SetCellValue(drEventos("email").ToString)
                cell.CellStyle = estiloNumero

                'H
                Dim mensajeEnvioCorreo As String = drEventos("mensajeError")
                ' Known Spanish message fragments are replaced with English text. Each "/" then
                ' becomes a line break, so several messages stack inside one cell.
                mensajeEnvioCorreo = mensajeEnvioCorreo.Replace("Error al enviar correo", "Failed to send mail")
                mensajeEnvioCorreo = mensajeEnvioCorreo.Replace("Sin Correo.", "Without mail")
                mensajeEnvioCorreo = mensajeEnvioCorreo.Replace("Sin Adjuntos.", "Without attachments")
                mensajeEnvioCorreo = mensajeEnvioCorreo.Replace("/", vbCrLf)
                cell = row.CreateCell(7)
                cell.SetCellValue(mensajeEnvioCorreo)
                cell.CellStyle = estiloCabecera

                indexFila = indexFila + 1
            Next

            ' Widths are fitted after all rows exist, so they account for the longest value.
            ' Columns 0 to 11 are sized however many headers were configured.
            sheet1.AutoSizeColumn(0)
            sheet1.AutoSizeColumn(1)
            sheet1.AutoSizeColumn(2)
            sheet1.AutoSizeColumn(3)
            sheet1.AutoSizeColumn(4)
            sheet1.AutoSizeColumn(5)
            sheet1.AutoSizeColumn(6)
            sheet1.AutoSizeColumn(7)
            sheet1.AutoSizeColumn(8)
            sheet1.AutoSizeColumn(9)
            sheet1.AutoSizeColumn(10)
            sheet1.AutoSizeColumn(11)

        Catch ex As Exception
            ' Errors while building the sheet are logged here and not rethrown, so
            ' GenearArchivoExcel still goes on to write the file.
            Eventos.ProcesarEventos(EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub
End Class
