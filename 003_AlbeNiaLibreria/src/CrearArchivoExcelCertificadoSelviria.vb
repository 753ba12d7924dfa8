' Builds an .xls workbook with NPOI that lists, for each invoice identifier, the item lines
' returned by external SQL script files, and writes it to a configured folder.
' CrearArchivoExcelConsolidado sets document properties and picks a label from Empresa. It then
' calls CrearHoja1 to fill the single sheet, deletes any earlier file of the same name and writes
' the new one. For each invoice, CrearHoja1 runs a script, falls back to a second script and then
' to an edited copy of it, and looks up each row's document number and date through
' DefinirSentenciaSqlFactura. Rows dated before fechaIncial are skipped, and quantities are summed
' into a closing totals row.
Imports NPOI.HPSF
Imports NPOI.HSSF.UserModel
Imports NPOI.HSSF.Util
Imports NPOI.SS.UserModel
Imports AlbeNia.BaseDatos

Public Class CrearArchivoExcelCertificadoSelviria
    ''' <summary>
    ''' A new workbook is assigned in each CrearArchivoExcelConsolidado call before CrearHoja1 reads
    ''' it, so CrearHoja1 depends on that assignment having run first.
    ''' </summary>
    Private hssfworkbook As HSSFWorkbook
    Private ReadOnly EjecutarSelect As New EjecutarSelectSql()
    Private ReadOnly LeerArchivo As New LeerArchivos()
    Private ReadOnly OperacionesComunes As New OperacionesComunes()
    Private ReadOnly Eventos As New ProcesarEventos()

    ''' <summary>
    ''' Row id and company are joined directly into the query text. Only documents of type 'FV'
    ''' whose state is not '2' are kept, and the result gives the consecutive number as column 0 and
    ''' the date as column 1.
    ''' </summary>
    Private Function DefinirSentenciaSqlFactura(cia As String, numeroId As String)
        Dim sql As String = "select f350_consec_docto,f350_fecha " &
                    "from t350_co_docto_contable where f350_rowid = " & numeroId & " and f350_id_cia =" & cia & " and f350_id_tipo_docto ='FV' and f350_ind_estado <>'2'"
        Return sql
    End Function
    Public Sub CrearArchivoExcelConsolidado(facturas As ArrayList, Empresa As String, mes As String, fechaIncial As String, fechaFinal As String, tipoDocumento As String, compania As String)
        ' Archivo de libro de excel
        hssfworkbook = New HSSFWorkbook()

        ' Informacion del documento
        Dim dsi As DocumentSummaryInformation = PropertySetFactory.CreateDocumentSummaryInformation()
        dsi.Company = "BRALEVIK"
        hssfworkbook.DocumentSummaryInformation = dsi
        Dim si As SummaryInformation = PropertySetFactory.CreateSummaryInformation()
        si.Subject = "BRALEVIK - AlbeNiaAdaptador"
        hssfworkbook.SummaryInformation = si

        Try
            ' Creacion Hoja
            Dim Nombreempresa As String = ""

            ' Empresa is a String compared with integers, so VB converts it: "1" and "2" select
            ' the first two labels and any other number the third. A non-numeric value throws, the
            ' empty Catch below swallows it, and no file is written.
            If Empresa = 1 Then
                Nombreempresa = "SELVIRIA"
            ElseIf Empresa = 2 Then
                Nombreempresa = "BIOLOGICOS"
            Else
                Nombreempresa = "PROYECTOS AMBIENTALES"
            End If
            CrearHoja1(facturas, mes, Nombreempresa, Empresa, fechaIncial, fechaFinal, tipoDocumento, compania)

            ' Rutas de archivos
            Dim ArchivoDestino As String = RutaPrincipal.DatosConfiguracion(34) & "\" & "ReporteExcel_" & DateTime.Now.Year.ToString() & mes & DateTime.Now.Day.ToString() & "_" & Nombreempresa & ".xls"

            ' Any earlier report with the same name is removed first, so a rerun on the same day
            ' replaces it.
            MoverYEliminarArchivos.EliminarArchivo(ArchivoDestino)

            ' Creando el libro
            OperacionesComunes.WriteToFile(ArchivoDestino, hssfworkbook)

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' NumeroCia receives the Empresa value and fills placeholder {0} of the scripts and the
    ''' company filter of the lookup query. compania fills {1}.
    ''' </summary>
    Private Sub CrearHoja1(facturas As ArrayList, mes As String, Nombreempresa As String, NumeroCia As String, fechaIncial As String, fechaFinal As String, tipoDocumento As String, compania As String)
        Dim TotalCantidad As Double = 0
        Try
            ' Contadores
            Dim rowIndex As Long
            ' Data rows start at sheet row 7, just below the header row 6. Rows 0 to 3 hold the
            ' title and the report dates.
            rowIndex = 7
            Dim rowNumeroFactura As Long
            rowNumeroFactura = 0

            ' Creando el formato para las celdas.
            Dim font As IFont = hssfworkbook.CreateFont
            font.Color = HSSFColor.Black.Index
            font.IsBold = True
            font.FontHeightInPoints = 10

            ' Estilos 
            Dim estiloData As ICellStyle = hssfworkbook.CreateCellStyle
            estiloData.SetFont(font)

            ' The title and total styles share the same aqua alternating-bar fill and the bold
            ' 10-point font.
            Dim stiloTitulo As ICellStyle = hssfworkbook.CreateCellStyle
            stiloTitulo.FillForegroundColor = HSSFColor.Aqua.Index
            stiloTitulo.FillPattern = FillPattern.AltBars
            stiloTitulo.FillBackgroundColor = HSSFColor.Aqua.Index
            stiloTitulo.SetFont(font)
            Dim estiloFecha As ICellStyle = hssfworkbook.CreateCellStyle
            estiloFecha.DataFormat = HSSFDataFormat.GetBuiltinFormat("#,##0")
            Dim estilonumeroTotal As ICellStyle = hssfworkbook.CreateCellStyle
            estilonumeroTotal.FillForegroundColor = HSSFColor.Aqua.Index
            estilonumeroTotal.FillPattern = FillPattern.AltBars
            estilonumeroTotal.FillBackgroundColor = HSSFColor.Aqua.Index
            estilonumeroTotal.DataFormat = HSSFDataFormat.GetBuiltinFormat("#,##0")
            estilonumeroTotal.SetFont(font)

            Dim estiloLabelTotal As ICellStyle = hssfworkbook.CreateCellStyle
            estiloLabelTotal.FillForegroundColor = HSSFColor.Aqua.Index
            estiloLabelTotal.FillPattern = FillPattern.AltBars
            estiloLabelTotal.FillBackgroundColor = HSSFColor.Aqua.Index

            estiloLabelTotal.SetFont(font)

            Dim sheet As ISheet = hssfworkbook.CreateSheet("Consolidados")
            sheet.TabColorIndex = HSSFColor.Aqua.Index

            ' Estructura de titulos encabezado 
            Dim row0 As IRow = sheet.CreateRow(0)
            Dim cellTituloReporte As ICell = row0.CreateCell(0)
            cellTituloReporte.SetCellValue(Nombreempresa & " Reporte Mensual")
            cellTituloReporte.CellStyle = estiloData

            'Fechas y mes o periodo facturacion
            row0 = sheet.CreateRow(2)
            cellTituloReporte = row0.CreateCell(0)
            cellTituloReporte.SetCellValue("Fecha Elaboracion")
            cellTituloReporte = row0.CreateCell(1)
            cellTituloReporte.SetCellValue(DateTime.Now.ToShortDateString)
            cellTituloReporte.CellStyle = estiloFecha
            cellTituloReporte = row0.CreateCell(2)
            cellTituloReporte.SetCellValue("Fecha Inicial del Reporte")
            cellTituloReporte = row0.CreateCell(3)
            cellTituloReporte.SetCellValue(fechaIncial)
            cellTituloReporte.CellStyle = estiloFecha

            row0 = sheet.CreateRow(3)
            cellTituloReporte = row0.CreateCell(0)
            cellTituloReporte.SetCellValue("Mes Facturación")
            cellTituloReporte = row0.CreateCell(1)
            cellTituloReporte.SetCellValue(mes)
            cellTituloReporte.CellStyle = estiloData
            cellTituloReporte = row0.CreateCell(2)
            cellTituloReporte.SetCellValue("Fecha Final del Reporte")
            cellTituloReporte = row0.CreateCell(3)
            cellTituloReporte.SetCellValue(fechaFinal)
            cellTituloReporte.CellStyle = estiloFecha

            ' Fila 6
            row0 = sheet.CreateRow(6)
            ' Writes five header cells in columns 0 to 4; with hoja 1, column 0 gets a blank title
            ' above the row counter and column 1 gets "Numero Factura".
            For celda As Integer = 0 To 5 - 1
                Dim tituloCelda As String = SeleccionarTituloCelda(celda, 1)

                Dim cellZone As ICell = row0.CreateCell(celda)
                cellZone.SetCellValue(tituloCelda)
                cellZone.CellStyle = stiloTitulo
            Next

            Dim ArchivoSQL As String = ""
            Dim numDocante As String = ""

            For ib As Integer = 0 To facturas.Count - 1

                ' The script text is used as a format string: {0} NumeroCia, {1} compania, {2}
                ' tipoDocumento, and both {3} and {4} the current invoice.
                ArchivoSQL = String.Format(LeerArchivo.LeerArchivoString(RutaPrincipal.RutaConfigOScriptSiesaExcelSelviria), NumeroCia, compania, tipoDocumento, facturas(ib), facturas(ib))

                Dim DS As DataSet = EjecutarSelect.SeleccionarSelect(ArchivoSQL, RutaPrincipal.DatosConfiguracion(29))

                ' The empty loop only tests whether DS.Tables(0) can be read. If that access
                ' throws, the second script runs with the current invoice as {3} and the next
                ' invoice as {4}.
                Try
                    For Each dr In DS.Tables(0).Rows
                        Exit For
                    Next
                Catch ex As Exception
                    ' On the last invoice, ib + 1 is past the end of the list, so this line throws
                    ' to the outer Catch, which logs the error and ends the filling of the sheet.
                    ArchivoSQL = String.Format(LeerArchivo.LeerArchivoString(RutaPrincipal.RutaConfigOScriptSiesaExcelSelviria2), NumeroCia, compania, tipoDocumento, facturas(ib), facturas(ib + 1))
                    DS = EjecutarSelect.SeleccionarSelect(ArchivoSQL, RutaPrincipal.DatosConfiguracion(29))

                    Try
                        For Each dr In DS.Tables(0).Rows
                            Exit For
                        Next
                    Catch e2 As Exception
                        ' The third attempt puts "--" in front of the matching insert statement,
                        ' turning it into an SQL comment so the script runs without that insert.
                        ArchivoSQL = String.Format(LeerArchivo.LeerArchivoString(RutaPrincipal.RutaConfigOScriptSiesaExcelSelviria2).ToString().Replace("insert into #tp_nr6_pv_cons_fact_cert  values(@v_rowid_docto,substri", "--insert into #tp_nr6_pv_cons_fact_cert  values(@v_rowid_docto,substri"), NumeroCia, compania, tipoDocumento, facturas(ib), facturas(ib + 1))
                        DS = EjecutarSelect.SeleccionarSelect(ArchivoSQL, RutaPrincipal.DatosConfiguracion(29))

                    End Try

                End Try

                ' Each result row must provide the columns f2_rowid_docto, f2_desc_item and
                ' f2_Cantidad, or that row's Catch logs the error and moves on.
                For Each dR In DS.Tables(0).Rows
                    Try
                        Dim fechaFactura = ""

                        ' numDocante is kept across rows and is not reset. When the lookup returns
                        ' no row, the previous number stays in place, and the empty check below
                        ' only filters rows before the first successful lookup.
                        Dim dsFacturas = EjecutarSelect.SeleccionarSelect(DefinirSentenciaSqlFactura(NumeroCia, dR("f2_rowid_docto").ToString), RutaPrincipal.DatosConfiguracion(29))
                        For Each drFactura In dsFacturas.Tables(0).Rows
                            numDocante = drFactura(0)
                            fechaFactura = drFactura(1)
                            Exit For
                        Next
                        If numDocante = "" Then
                            Continue For
                        End If
                        ' DateDiff counts days from fechaIncial to the invoice date. An invoice
                        ' one day before fechaIncial gives -1 and is skipped. fechaFinal is not
                        ' checked here.
                        If DateDiff("d", fechaIncial, fechaFactura) < 0 Then
                            Continue For
                        End If
                        ' The counter grows only for rows that are written, so numbering stays 1,
                        ' 2, 3 even when rows are skipped.
                        rowNumeroFactura = rowNumeroFactura + 1
                        row0 = sheet.CreateRow(rowIndex)
                        cellTituloReporte = row0.CreateCell(0)
                        cellTituloReporte.SetCellValue(rowNumeroFactura)
                        cellTituloReporte.CellStyle = estiloData

                        cellTituloReporte = row0.CreateCell(1)
                        cellTituloReporte.SetCellValue(tipoDocumento.Replace("'", "") & "-" & numDocante)
                        cellTituloReporte.CellStyle = estiloData

                        cellTituloReporte = row0.CreateCell(2)
                        cellTituloReporte.SetCellValue(fechaFactura)
                        cellTituloReporte.CellStyle = estiloData

                        cellTituloReporte = row0.CreateCell(3)
                        cellTituloReporte.SetCellValue(dR("f2_desc_item").ToString)
                        cellTituloReporte.CellStyle = estiloData

                        cellTituloReporte = row0.CreateCell(4)
                        cellTituloReporte.SetCellValue(Convert.ToDouble(dR("f2_Cantidad")))
                        cellTituloReporte.CellStyle = estiloData

                        ' If the quantity cannot be converted, the exception is thrown before
                        ' rowIndex advances, so the next written row reuses the index of the
                        ' partly built row.
                        TotalCantidad += CDbl(dR("f2_Cantidad"))

                        rowIndex = rowIndex + 1

                    Catch ex As Exception
                        Eventos.ProcesarEventos("Error", ex.Message, ex.StackTrace, "", "", "", "", "", "", "", "", "")
                    End Try
                Next
            Next

            ' The totals row sits one blank row below the last data row, and the sum lands in
            ' column 4 under "Cantidad".
            Dim TotalSumarizado As New ArrayList From {"Totales", "", "", "", TotalCantidad}
            Dim listaFila0 = TotalSumarizado
            row0 = sheet.CreateRow(rowIndex + 1)

            For cantidadValoresTotales As Integer = 0 To listaFila0.Count - 1

                ' Each entry is converted to String, so the total is stored as text, e.g. 1500.5
                ' becomes the text "1500.5" rather than a number cell.
                Dim titulo As String = listaFila0(cantidadValoresTotales)
                Dim cellZone As ICell = row0.CreateCell(cantidadValoresTotales)

                ' Columns 0 and 1 get the label style; columns 2 to 4 get the aqua numeric-format
                ' total style.
                If cantidadValoresTotales > 1 Then
                    cellZone.SetCellValue(titulo)
                    cellZone.CellStyle = estilonumeroTotal
                Else
                    cellZone.SetCellValue(titulo)
                    cellZone.CellStyle = estiloLabelTotal
                End If
            Next

            ' Columns 0 to 17 are resized to fit the width of their content.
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

        Catch e As Exception

            ' Any failure outside the per-row handling is logged here. The caller still writes
            ' whatever the sheet holds at that point.
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", e.Message, e.StackTrace, "", "", "", "", "", "")

        End Try
    End Sub

    ''' <summary>
    ''' Maps a column index to its header text; hoja chooses between "Numero Factura" and "Archivo"
    ''' for column 1, and indices outside 0 to 4 give an empty string.
    ''' </summary>
    Private Function SeleccionarTituloCelda(indice As Long, hoja As Long)
        Dim titulo As String = ""

        Select Case indice
            Case 0
                titulo = ""
            Case 1
                If hoja = 1 Then
                    titulo = "Numero Factura"
                Else
                    titulo = "Archivo"
                End If
            Case 2
                titulo = "Fecha Factura"
            Case 3
                titulo = "Item"

            Case 4
                titulo = "Cantidad"


        End Select

        Return titulo
    End Function
End Class
