' Loads rows from an Excel workbook into a grid, lets the user tick rows, and exports the ticked
' rows as pipe-delimited lines to a text file. btnBuscarArchivo_Click picks the workbook and reads
' it using the item selected in cbxMes. It rebuilds the grid columns from the first line's field
' count and fills cells from the third field onward. EscribirDatos joins each ticked row and
' passes the lines to OperacionesComunesMensajes.InsertarMensajes. Column 0 is kept as the tick
' column throughout. The export name comes from txtRutaArchivo, so a workbook should be chosen
' before exporting.
Imports AlbeNia.Libreria


Public Class fLanbetoFactura
    Dim datosAEscribir As New ArrayList
    Dim AbrirDialogo As New AbrirDialogo
    Dim OperacionesDataGrid As New AlbeNia.Libreria.OperacionesDataGrid
    Dim ConsultarProcesos As New AlbeNia.Libreria.ConsultarProcesoNRA
    Dim ConectarAExcel As New AlbeNia.BaseDatos.ConectarExcel
    Dim OperacionesComunesMensajes As New OperacionesComunesMensajes
    Dim mensaje As String = ""

    ''' <summary>
    ''' Asks whether to print or e-mail and starts the matching process before writing; that call
    ''' sits outside the Try, so its exceptions are not caught here. Returns the mensaje field,
    ''' which the Catch sets to the error text.
    ''' </summary>
    Public Function EscribirDatos()

        If MessageBox.Show("SI: Para Imprimir. NO: Para envíar por correo", "Confirmar Acción", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
            ConsultarProcesos.ConsultarProceso("LANBETO FACTURA DE VENTA", Nothing)
        Else
            ConsultarProcesos.ConsultarProceso("LANBETO FACTURA DE VENTA CORREO", Nothing)
        End If

        Try
            datosAEscribir.Clear()

            Dim rutaPredeterminada As String
            ' Commits a pending cell edit so a checkbox the user just clicked counts in the loop
            ' below.
            dgvLanbeto.EndEdit()

            For i = 0 To dgvLanbeto.RowCount - 1
                If dgvLanbeto(0, i).Value = True Then
                    Dim linea As String = ""
                    For j = 1 To dgvLanbeto.ColumnCount - 1
                        ' Cells 1 to the last are joined, each followed by a pipe, so cells A, B
                        ' and C give "A|B|C|".
                        linea = linea & dgvLanbeto(j, i).Value & "|"
                    Next
                    datosAEscribir.Add(linea)
                End If

            Next
            ' The folder comes from index 30 of RutaPrincipal.DatosConfiguracion, and the name
            ' from the workbook, e.g. Ventas.xlsx becomes Ventas.txt; Replace is case-sensitive,
            ' so ".XLSX" is left unchanged.
            rutaPredeterminada = IO.Path.Combine((RutaPrincipal.DatosConfiguracion(30)), IO.Path.GetFileName(txtRutaArchivo.Text.Replace(".xlsx", ".txt")))

            ' False keeps the main form open after writing.
            OperacionesComunesMensajes.InsertarMensajes((rutaPredeterminada), datosAEscribir, False)
        Catch ex As Exception
            mensaje = ex.Message
            fPrincipal.MostrarMensajes(ex.Message, "Error")
        End Try

        Return (mensaje)
    End Function

    Private Sub btnBuscarArchivo_Click(sender As Object, e As EventArgs) Handles btnBuscarArchivo.Click
        Try
            AbrirDialogo.CargarDialogoArcchivo(Me.txtRutaArchivo)
            Dim DatosExcel As List(Of String) = CargarDatosFactura()

            Dim linea As String

            ' Removes all rows and every column but column 0, the tick column, so reloading does
            ' not stack columns.
            dgvLanbeto.Rows.Clear()
            While dgvLanbeto.ColumnCount > 1
                dgvLanbeto.Columns.RemoveAt(dgvLanbeto.ColumnCount - 1)
            End While
            ' The first line fixes the layout: one new column per pipe field, so 5 fields give
            ' columns 0 to 5; an empty result makes this index throw, which the Catch reports.
            linea = DatosExcel(0)
            Dim filaPrincipal As String() = linea.Trim.Split("|")

            For DatoEncabezadoFilaPrincipal = 0 To filaPrincipal.Length - 1
                Dim columna = New DataGridViewTextBoxColumn()
                dgvLanbeto.Columns.Add(columna)
            Next

            ' The loop starts at 0, so the first line also becomes a grid row.
            For i = 0 To DatosExcel.Count - 1
                linea = DatosExcel(i)
                Dim filaPrincipalDatos As String() = linea.Trim.Split("|")
                ' Lines holding only pipes and spaces are skipped.
                If DatosExcel(i).Replace("|", "").Trim() <> "" Then
                    Dim idFilaDataGrid = dgvLanbeto.Rows.Add()
                    Dim cantCamposAgregados = 1
                    ' Fields 0 and 1 are dropped and field 2 lands in column 1; a line of M fields
                    ' fills columns 1 to M-2, so it may have at most two fields more than the
                    ' first line.
                    For IdFilaPrincipal = 2 To filaPrincipalDatos.Length - 1
                        dgvLanbeto.Rows.Item(idFilaDataGrid).Cells(cantCamposAgregados).Value = filaPrincipalDatos(IdFilaPrincipal)
                        cantCamposAgregados = cantCamposAgregados + 1
                    Next
                End If
            Next
            ' Shows column headers, hides row headers and shades rows; False skips auto-sizing.
            FormatearDatagridView(dgvLanbeto, True, False, False)
        Catch ex As Exception
            fPrincipal.MostrarMensajes(ex.Message, "Error")
            mensaje = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Binds any object to the grid through a new BindingSource; ResetBindings(False) refreshes
    ''' values without reporting a schema change.
    ''' </summary>
    Sub llenarGrilla(grilla As DataGridView, objeto As Object)
        Dim bs As New BindingSource
        bs.DataSource = objeto
        grilla.DataSource = bs
        bs.ResetBindings(False)
    End Sub

    ''' <summary>
    ''' Returns an empty list when reading fails, after showing the error.
    ''' </summary>
    Function CargarDatosFactura() As Object
        Dim datosExcel As New List(Of String)
        Try
            datosExcel = ConectarAExcel.CargarDatosExcelHojaPredeter(Me.cbxMes.SelectedItem, Me.txtRutaArchivo.Text)
        Catch ex As Exception
            fPrincipal.MostrarMensajes(ex.Message, "Error")

        End Try
        Return (datosExcel)


    End Function

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles lblSeleccionarMes.Click

    End Sub

    Private Sub cbxSeleccionarTodos_CheckedChanged(sender As Object, e As EventArgs) Handles cbxSeleccionarTodos.CheckedChanged
        If cbxSeleccionarTodos.Checked = False Then
            ' Passes the checkbox state to OperacionesDataGrid.SeleccionarProcesos for this grid.
            OperacionesDataGrid.SeleccionarProcesos(False, Me.dgvLanbeto)
        Else
            OperacionesDataGrid.SeleccionarProcesos(True, Me.dgvLanbeto)
        End If
    End Sub

    Private Sub btnBuscarLanbeto_Click(sender As Object, e As EventArgs) Handles btnBuscarLanbeto.Click
        For Each row As DataGridViewRow In Me.dgvLanbeto.Rows
            For i = 1 To Me.dgvLanbeto.ColumnCount - 1
                ' A cell matches only when it equals the upper-cased search text exactly; each
                ' matching row is selected, made current and ticked, and earlier ticks stay.
                If row.Cells(i).Value = Me.txtBuscar.Text.ToString.ToUpper Then
                    row.Selected = True
                    Me.dgvLanbeto.CurrentCell = row.Cells(1)
                    row.Cells(0).Value = True
                End If
            Next
        Next
        ' Clears the search box after every search.
        Me.txtBuscar.Text = ""
    End Sub

    Private Sub fLanbetoFactura_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Passes the current date and time to fPrincipal.MostrarMensajes with an empty type.
        fPrincipal.MostrarMensajes(Date.Now, "")

    End Sub
    ''' <summary>
    ''' Sets header visibility, removes cell borders, auto-sizes only when soloInercalarLineas is
    ''' True, and shades alternate rows.
    ''' </summary>
    Sub FormatearDatagridView(ByVal control As DataGridView, ByVal mostrarTitulosColumnas As Boolean, _
                                                             ByVal mostrarTitulosFilas As Boolean, _
                                                             ByVal soloInercalarLineas As Boolean)
        Try

            control.ColumnHeadersVisible = mostrarTitulosColumnas
            control.RowHeadersVisible = mostrarTitulosFilas

            control.CellBorderStyle = DataGridViewCellBorderStyle.None

            If soloInercalarLineas = True Then
                control.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
                control.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
            End If

            For indexFila = 0 To control.Rows.Count - 1
                For indexColumna = 0 To control.Columns.Count - 1
                    ' Even indexes are shaded, so rows 0 and 2 get WhiteSmoke and row 1 keeps its
                    ' default color.
                    If (indexFila Mod 2) = 0 Then
                        control.Rows.Item(indexFila).Cells(indexColumna).Style.BackColor = Color.WhiteSmoke
                    End If
                Next
            Next
        Catch ex As Exception
            fPrincipal.MostrarMensajes(ex.Message, "Error")
        End Try
    End Sub

End Class
