' Builds one .xls workbook of email delivery results for a billing month, with one sheet per
' cycle. EscribirEventosAExcel derives the month from the processed file name and queries the
' distinct cycles for that month. For each cycle it runs a second query and passes the rows to
' CrearHoja2, which adds a sheet to the shared hssfworkbook field. The workbook is then saved as
' <mes>.xls under the installation temp folder. An error inside CrearHoja2 leaves only that sheet
' incomplete, while an error in EscribirEventosAExcel itself stops before the file is saved.
Imports AlbeNia.BaseDatos
Public Class CrearArchivoExcelEventosAgrupados

    Private ReadOnly EjecutarSelect As New EjecutarSelectSql
    Private ReadOnly Eventos As New ProcesarEventos

    ''' <summary>
    ''' Created anew at the start of each EscribirEventosAExcel call and filled by CrearHoja2, so
    ''' CrearHoja2 must only run after that assignment.
    ''' </summary>
    Private hssfworkbook As NPOI.HSSF.UserModel.HSSFWorkbook

    Sub EscribirEventosAExcel(nombreArchivoAProcesar As String)

        hssfworkbook = New NPOI.HSSF.UserModel.HSSFWorkbook()

        Dim dsi As NPOI.HPSF.DocumentSummaryInformation = NPOI.HPSF.PropertySetFactory.CreateDocumentSummaryInformation()
        dsi.Company = "BRALEVIK"
        hssfworkbook.DocumentSummaryInformation = dsi

        Dim si As NPOI.HPSF.SummaryInformation = NPOI.HPSF.PropertySetFactory.CreateSummaryInformation()
        si.Subject = "BRALEVIK - AlbeNiaAdaptador"
        hssfworkbook.SummaryInformation = si

        Try

            ' Split on carriage returns: part 0 is the processing type used in both queries, and
            ' part 1 is the comma-separated list of column titles for the sheet header.
            Dim valoresEventos As String() = RutaPrincipal.DatosConfiguracion(278).ToString.Split(Chr(13))

            Dim dsResultado As DataSet
            Dim sql, ciclo, mes, nombreArchivoCorreo, archivoTemp As String

            ciclo = ""
            ' The month is the third underscore-separated token once dashes become underscores:
            ' "FACT_CLIENTES-202403_X.zip" gives "202403". A name with fewer than three tokens
            ' raises, and the Catch logs it.
            mes = nombreArchivoAProcesar.Replace("-", "_").Split("_")(2)

            archivoTemp = DatosConfiguracion(229)

            ' Finds the cycles whose ArchivoZIP starts with the month, ordered by the last five
            ' characters of ciclo. The table name from entry 229 is inserted as is, while values
            ' go through EscaparTextoSql; entry 226 selects the connection.
            sql = "SELECT DISTINCT  ciclo FROM " & archivoTemp & " WHERE configuracion = '" & EscaparTextoSql(DatosConfiguracion(0)) & "'" & " AND TipoProcesamiento = '" & EscaparTextoSql(valoresEventos(0)) & "'" & " AND SUBSTR(ArchivoZIP,1,6) = '" & EscaparTextoSql(mes) & "'" & " ORDER BY RIGHT(ciclo, 5)"
            dsResultado = EjecutarSelect.SeleccionarSelect(sql, DatosConfiguracion(226))

            ' The loop keeps enumerating the rows of this first result even though dsResultado is
            ' reassigned inside it.
            For Each dr In dsResultado.Tables("EjecucionSelect").Rows

                ' The cycle also builds the archive name: month "202403" with ciclo "CICLO 05"
                ' gives "20240305.7z", which the next query must match exactly in archivoZIP.
                ciclo = dr("ciclo")

                'NOMBRE  ARCHIVO PROCESADO
                nombreArchivoCorreo = mes & ciclo.Replace("CICLO", "").Trim & ".7z"

                'Añadimos la validacion  " AND email != '-'" para que solo guarde en el reporte, los datos donde sepamos el email

                sql = "SELECT tipoProcesamiento,configuracion,fecha,archivoZIP,archivoProcesado,numeroDocumento,ciclo,fechaInicio,mensajeError,email,nombreCliente,nit " &
                    "FROM " & archivoTemp & " WHERE  ciclo = '" & EscaparTextoSql(ciclo) & "' and archivoZIP = '" & EscaparTextoSql(nombreArchivoCorreo) & "' AND TipoProcesamiento = '" & EscaparTextoSql(valoresEventos(0)) & "' AND configuracion = '" & EscaparTextoSql(DatosConfiguracion(0)) & "'" & " AND email != '-'" & " ORDER BY ciclo,archivoAProcesar "

                ' Fetches this cycle's rows, leaving out those whose email is '-'; each result
                ' goes straight into its own sheet.
                dsResultado = EjecutarSelect.SeleccionarSelect(sql, DatosConfiguracion(226))

                CrearHoja2(dsResultado, ciclo, mes, valoresEventos(1))

            Next


            Dim archivoSalida As String
            ' The output path is the installation folder, the temp folder and the month, ending in
            ' 202403.xls; an older file of that name is deleted before writing.
            archivoSalida = RutaPrincipal.RutaInstalacion & RutaPrincipal.RutaTemp & "\" & mes & ".xls"

            MoverYEliminarArchivos.EliminarArchivo(archivoSalida)
            Dim oo As New OperacionesComunes
            oo.WriteToFile(archivoSalida, hssfworkbook)

        Catch ex As Exception

            Eventos.ProcesarEventos(EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")

        End Try

    End Sub

    ''' <summary>
    ''' Doubles single quotes so values fit inside SQL string literals: O'Neil becomes O''Neil, and
    ''' Nothing becomes an empty string through Convert.ToString.
    ''' </summary>
    Private Shared Function EscaparTextoSql(valor As Object) As String
        Return Convert.ToString(valor).Replace("'", "''")
    End Function

    ''' <summary>
    ''' The font and styles are created on every call, so each sheet adds its own copies to the
    ''' workbook.
    ''' </summary>
    Private Sub CrearHoja2(conjuntoDatosResultado As DataSet, ciclo As String, mes As String, columnas As String)

        'Exel por Ciclo

        Try

            Dim font As NPOI.SS.UserModel.IFont = hssfworkbook.CreateFont
            font.Color = NPOI.HSSF.Util.HSSFColor.BLACK.index
            font.IsBold = True
            font.FontHeightInPoints = 10

            Dim styletitulo As NPOI.SS.UserModel.ICellStyle = hssfworkbook.CreateCellStyle()
            styletitulo.SetFont(font)

            Dim styleEncabezadoTabla As NPOI.SS.UserModel.ICellStyle = hssfworkbook.CreateCellStyle()
            styleEncabezadoTabla.FillForegroundColor = NPOI.HSSF.Util.HSSFColor.AQUA.index
            styleEncabezadoTabla.FillPattern = NPOI.SS.UserModel.FillPattern.AltBars
            styleEncabezadoTabla.FillBackgroundColor = NPOI.HSSF.Util.HSSFColor.AQUA.index
            styleEncabezadoTabla.SetFont(font)

            Dim styleTabla As NPOI.SS.UserModel.ICellStyle = hssfworkbook.CreateCellStyle()
            styleTabla.DataFormat = NPOI.HSSF.UserModel.HSSFDataFormat.GetBuiltinFormat("#,##0")

            Dim styleEncabezadoTablaNumero As NPOI.SS.UserModel.ICellStyle = hssfworkbook.CreateCellStyle()
            styleEncabezadoTablaNumero.FillForegroundColor = NPOI.HSSF.Util.HSSFColor.AQUA.index
            styleEncabezadoTablaNumero.FillPattern = NPOI.SS.UserModel.FillPattern.AltBars
            styleEncabezadoTablaNumero.FillBackgroundColor = NPOI.HSSF.Util.HSSFColor.AQUA.index
            styleEncabezadoTablaNumero.DataFormat = NPOI.HSSF.UserModel.HSSFDataFormat.GetBuiltinFormat("#,##0")
            styleEncabezadoTablaNumero.SetFont(font)

            Dim styleEncabezadoTablaEmail As NPOI.SS.UserModel.ICellStyle = hssfworkbook.CreateCellStyle()
            styleEncabezadoTablaEmail.FillForegroundColor = NPOI.HSSF.Util.HSSFColor.AQUA.index
            styleEncabezadoTablaEmail.FillPattern = NPOI.SS.UserModel.FillPattern.AltBars
            styleEncabezadoTablaEmail.FillBackgroundColor = NPOI.HSSF.Util.HSSFColor.AQUA.index
            styleEncabezadoTablaEmail.SetFont(font)

            Dim sheet As NPOI.SS.UserModel.ISheet = hssfworkbook.CreateSheet(ciclo)
            sheet.TabColorIndex = NPOI.HSSF.Util.HSSFColor.GREEN.index

            Dim row As NPOI.SS.UserModel.IRow
            Dim celda As NPOI.SS.UserModel.ICell

            row = sheet.CreateRow(0)
            celda = row.CreateCell(0)
            celda.SetCellValue("Reporte de Correos Enviados por Ciclo")
            celda.CellStyle = styletitulo

            row = sheet.CreateRow(2)
            celda = row.CreateCell(0)
            celda.SetCellValue("Fecha")

            celda = row.CreateCell(1)
            celda.SetCellValue(DateTime.Now.ToShortDateString)
            celda.CellStyle = styletitulo

            row = sheet.CreateRow(3)
            celda = row.CreateCell(0)
            celda.SetCellValue("Mes Facturación")

            celda = row.CreateCell(1)
            celda.SetCellValue(mes)
            celda.CellStyle = styletitulo

            'ESCRIBIR ENCABEZADO FACUTARCION , CICLO , FECHA SALIDA

            row = sheet.CreateRow(6)

            ' A leading empty title sits above the running number column and a trailing "Error"
            ' above the message column. "Estado,NIT,Cliente,Fecha,Archivo,Email" becomes eight
            ' titles for columns 0 to 7.
            columnas = "," & columnas
            columnas &= ",Error"
            Dim lista As String()
            lista = columnas.Split(",")

            For indice = 0 To lista.Length - 1

                Dim campoImprimir As String = lista(indice)

                celda = row.CreateCell(indice)
                celda.SetCellValue(campoImprimir)

                celda.CellStyle = styleEncabezadoTabla

            Next

            ' Data starts at row 7, right under the header in row 6; IndiceColumna is the running
            ' row number shown in column 0, starting at 1.
            Dim rowNumber As Long = 7
            Dim IndiceColumna As Long = 0

            For Each dr In conjuntoDatosResultado.Tables("EjecucionSelect").Rows

                IndiceColumna = IndiceColumna + 1

                row = sheet.CreateRow(rowNumber)

                celda = row.CreateCell(0)
                celda.SetCellValue(IndiceColumna)
                celda.CellStyle = styletitulo

                celda = row.CreateCell(1)

                Dim Estado As String = ""

                ' Any non-blank mensajeError marks the row "No Enviado"; otherwise it is
                ' "Enviado".
                If dr("mensajeError").ToString.Trim <> "" Then
                    Estado = "No Enviado"
                Else
                    Estado = "Enviado"
                End If

                celda.SetCellValue(Estado)
                celda.CellStyle = styletitulo


                celda = row.CreateCell(2)
                celda.SetCellValue(dr("nit").ToString)
                celda.CellStyle = styleTabla


                celda = row.CreateCell(3)
                celda.SetCellValue(dr("nombreCliente").ToString)
                celda.CellStyle = styleTabla

                celda = row.CreateCell(4)
                celda.SetCellValue(dr("fecha").ToString)
                celda.CellStyle = styleTabla

                celda = row.CreateCell(5)
                celda.SetCellValue(dr("archivoProcesado").ToString)
                celda.CellStyle = styleTabla


                celda = row.CreateCell(6)
                celda.SetCellValue(dr("email").ToString)
                celda.CellStyle = styleTabla

                Dim falla As String = dr("mensajeError")

                celda = row.CreateCell(7)
                celda.SetCellValue(falla)
                celda.CellStyle = styletitulo


                rowNumber = rowNumber + 1

            Next

            ' Sizing runs after all rows exist, because autosize measures the cells already
            ' present.
            sheet.AutoSizeColumn(0)
            sheet.AutoSizeColumn(1)
            sheet.AutoSizeColumn(2)
            sheet.AutoSizeColumn(3)
            sheet.AutoSizeColumn(4)
            sheet.AutoSizeColumn(5)
            sheet.AutoSizeColumn(6)
            sheet.AutoSizeColumn(7)
            sheet.AutoSizeColumn(8)
            sheet.AutoSizeColumn(9)
            sheet.AutoSizeColumn(10)
            sheet.AutoSizeColumn(11)
            sheet.AutoSizeColumn(12)
            sheet.AutoSizeColumn(13)
            sheet.AutoSizeColumn(14)
            sheet.AutoSizeColumn(15)
            sheet.AutoSizeColumn(16)
            sheet.AutoSizeColumn(17)

        Catch ex As Exception

            Eventos.ProcesarEventos(EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")

        End Try

    End Sub

End Class
