' Edits per-company invoice message settings in a grid, saves them to a company .ini file, sends
' selected PostScript files raw to a printer, and opens PDFs by number across a folder tree.
' Picking a company loads its .ini into the grid through inicializarGrilla, and each print run
' writes the grid back through EscribirArchivo before printing. A shared directory config file
' holds two fields split by "|": the last folder of chosen PostScript files, then the PDF root
' folder. Each handler that saves it rewrites one field and keeps the other.
Imports AlbeNia.Libreria
Imports AlbeNia.Imprimir
Imports System.IO

Public Class fTelnevexFactura
    Private SeleccionarImpresora As New SeleccionarImpresora
    Private datosAEscribir As New ArrayList
    Private OperacionesComunesMensajes As New OperacionesComunesMensajes
    Private ImprimirArchivos As New ImprimirArchivos
    Private LeerArchivos As New LeerArchivos

    ''' <summary>
    ''' Turns the grid into config lines and returns the exception message, or an empty string when
    ''' nothing threw. The loop stops one row before the end, leaving out the grid's last row. Each
    ''' label maps to a command prefix followed by two spaces, the separator that inicializarGrilla
    ''' splits on.
    ''' </summary>
    Public Function EscribirArchivo()
        datosAEscribir.Clear()
        Dim todoOK As Boolean = True
        Dim mensajeError As String = ""
        Try
            For index = 0 To dgvTelnevex.Rows.Count - 2
                If dgvTelnevex.Rows(index).Cells(0).Value.ToString().Trim <> "" Then
                    Dim comando As String = ""
                    Select Case dgvTelnevex.Rows(index).Cells(0).Value.ToString().Trim()
                        Case "Ean13"
                            comando = "@p45  "
                        Case "Observaciones"
                            comando = "@observaciones  "
                        Case "Bancos"
                            comando = "@bancos  "
                        Case "Resolución", "Resolucion"
                            If dgvTelnevex.Rows(index).Cells(1).Value.ToString().Trim() <> "" And dgvTelnevex.Rows(index).Cells(2).Value.ToString().Trim() <> "" Then
                                comando = "@resolucion  "
                            Else
                                todoOK = False
                                MessageBox.Show("La resolución debe tener descripción y fecha", "Error", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
                            End If
                    End Select
                    If comando <> "" Then
                        ' The third cell is appended after "|" only when it is not empty, so
                        ' "Bancos", "Cuenta X", "" becomes "@bancos  Cuenta X", and a resolution
                        ' becomes "@resolucion  desc|fecha".
                        If dgvTelnevex.Rows(index).Cells(2).Value <> "" Then
                            datosAEscribir.Add(comando & dgvTelnevex.Rows(index).Cells(1).Value & "|" & dgvTelnevex.Rows(index).Cells(2).Value)
                        Else
                            datosAEscribir.Add(comando & dgvTelnevex.Rows(index).Cells(1).Value)
                        End If
                    End If
                End If
            Next index
            ' The file is rewritten only when at least one line was built and no resolution failed
            ' its check. Its name is the config path plus the selected company plus ".ini".
            If datosAEscribir.Count <> 0 And todoOK Then
                OperacionesComunesMensajes.InsertarMensajes(RutaPrincipal.RutaConfigOMensajesTelnevex & cbxEmpresa.SelectedItem & ".ini", datosAEscribir, False)
            End If
        Catch ex As Exception
            mensajeError = ex.Message
        End Try
        Return mensajeError
    End Function
    ''' <summary>
    ''' Fills the printer list, allows selecting several files, and restores the PDF root folder
    ''' from the second field of the directory config.
    ''' </summary>
    Private Sub fTelnevexFactura_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.cbxImpresora.Items.Clear()
        Dim datosDirectorio As String
        Dim impresoras As List(Of String) = SeleccionarImpresora.ListarPestanaPanelWindows()
        For Each impresora As String In impresoras
            Me.cbxImpresora.Items.Add(impresora)
        Next
        OpenFileDialog1.Multiselect = True

        If File.Exists(RutaPrincipal.RutaConfigOMensajesTelnevexDirectorio) Then
            datosDirectorio = LeerArchivos.LeerArchivoString(RutaPrincipal.RutaConfigOMensajesTelnevexDirectorio)
            txtDirectorio.Text = Split(datosDirectorio, "|")(1)
        End If
    End Sub
    ''' <summary>
    ''' Each line is split on the double space, so the first token is the command and the second is
    ''' the value. Only the text up to the next double space is kept. Lines with any other prefix,
    ''' blank lines included, add no row.
    ''' </summary>
    Private Sub inicializarGrilla(empresa As String)
        Dim datos As String
        datos = LeerArchivos.LeerArchivoString(RutaPrincipal.RutaConfigOMensajesTelnevex & empresa & ".ini")
        Dim arrayDatos() As String = Split(datos, vbCrLf)
        For index = 0 To arrayDatos.Count - 1
            Try
                Dim datosFila() As String = Split(arrayDatos(index), "  ")
                Select Case datosFila(0)
                    Case "@p45"
                        dgvTelnevex.Rows.Add("Ean13", datosFila(1))
                    Case "@observaciones"
                        dgvTelnevex.Rows.Add("Observaciones", datosFila(1))
                    Case "@bancos"
                        dgvTelnevex.Rows.Add("Bancos", datosFila(1))
                    Case "@resolucion"
                        ' For a resolution the whole line is split on "|": "@resolucion  ABC|XYZ"
                        ' gives "ABC" and "XYZ" once the prefix is stripped and the parts trimmed.
                        dgvTelnevex.Rows.Add("Resolución", Split(arrayDatos(index), "|")(0).Replace("@resolucion", "").Trim, Split(arrayDatos(index), "|")(1).Replace("@resolucion", "").Trim)
                End Select
            Catch ex As Exception
                ' A bad line is reported through the main form, and parsing goes on with the next
                ' line.
                fPrincipal.MostrarMensajes(ex.Message, "Error")
            End Try
        Next index
        dgvTelnevex.Columns(1).Width = 150
        dgvTelnevex.Columns(2).Width = 50
    End Sub

    ''' <summary>
    ''' Opens the file dialog at the first field of the directory config. When that file cannot be
    ''' read, the field is an empty string.
    ''' </summary>
    Private Sub btnSeleccionar_Click_1(sender As Object, e As EventArgs) Handles btnSeleccionar.Click
        txtInfo.Text = ""
        Dim datosDirectorio As String
        Try
            datosDirectorio = LeerArchivos.LeerArchivoString(RutaPrincipal.RutaConfigOMensajesTelnevexDirectorio)
        Catch ex As Exception
            datosDirectorio = ""
        End Try
        OpenFileDialog1.InitialDirectory = Split(datosDirectorio, "|")(0)
        OpenFileDialog1.Filter = "Postscript|*.ps"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            listbArchivos.Items.Clear()
            For Each archivo In OpenFileDialog1.FileNames()
                ' Only names containing "_imp.ps" are listed; any other PostScript files picked in
                ' the dialog are dropped.
                If archivo.ToString().Contains("_imp.ps") Then
                    listbArchivos.Items.Add(archivo)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Saves the folder of the first listed file, saves the grid, then prints every listed file and
    ''' deletes it. Returns the exception message of the print step, or an empty string.
    ''' </summary>
    Public Function imprimirArchivo()
        txtInfo.Text = ""
        Dim mensajeError As String = ""
        If listbArchivos.Items.Count > 0 Then
            ' The folder is rebuilt by joining every path segment except the last, so
            ' "C:\a\b\x_imp.ps" gives "C:\a\b".
            Dim dir() As String = Split(listbArchivos.Items(0), "\")
            Dim directorio As String = dir(0)
            For i = 1 To dir.Count - 2
                directorio = directorio + "\" + dir(i)
            Next
            Dim datosDirectorio As String
            Dim datosAEscribirDirectorio As String
            If File.Exists(RutaPrincipal.RutaConfigOMensajesTelnevexDirectorio) Then
                datosDirectorio = LeerArchivos.LeerArchivoString(RutaPrincipal.RutaConfigOMensajesTelnevexDirectorio)
                ' The folder becomes the first field, and the PDF root already stored stays as the
                ' second field.
                datosAEscribirDirectorio = directorio + "|" + Split(datosDirectorio, "|")(1)
            Else
                ' With no config file yet, the PDF root is taken from the text box.
                datosAEscribirDirectorio = directorio + "|" + txtDirectorio.Text
            End If
            Dim escribir As New StreamWriter(RutaPrincipal.RutaConfigOMensajesTelnevexDirectorio)
            escribir.WriteLine(datosAEscribirDirectorio)
            escribir.Close()
        End If

        Try
            EscribirArchivo()
            Dim cantArchivos As Integer = 0
            ' Printing needs both a chosen printer and at least one listed file.
            If cbxImpresora.SelectedItem <> "" And listbArchivos.Items.Count > 0 Then
                txtInfo.Visible = True
                For index = 0 To listbArchivos.Items.Count - 1
                    Dim archivo As String = listbArchivos.Items(index)
                    ' Each file is sent unchanged to the printer, and its path is logged in
                    ' txtInfo.
                    ImprimirArchivos.ImprimirRawPrinter(cbxImpresora.SelectedItem, archivo, "")
                    txtInfo.Text = txtInfo.Text & archivo & vbCrLf
                    ' After printing, the matching "_pdf.ps" file and the printed "_imp.ps" file
                    ' are deleted. File.Delete does not throw when the file is absent.
                    File.Delete(archivo.ToString().Replace("_imp.ps", "_pdf.ps"))
                    File.Delete(archivo)
                    cantArchivos += 1
                Next
                listbArchivos.Items.Clear()
                txtInfo.Text = txtInfo.Text & "Cantidad Archivos Impresos: " & cantArchivos & vbCrLf
            Else
                MessageBox.Show("Tiene que seleccionar al menos un archivo y una impresora", "Error", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            mensajeError = ex.Message
        End Try
        Return mensajeError
    End Function

    ''' <summary>
    ''' F1 inserts a new entry under the current row through agregarCelda.
    ''' </summary>
    Private Sub dgvTelnevex_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvTelnevex.KeyDown
        If e.KeyCode = Keys.F1 Then
            Dim row As Integer = dgvTelnevex.CurrentRow.Index
            agregarCelda(row)

        End If
    End Sub
    ''' <summary>
    ''' Adds a row, then walks from the bottom up to row+1 and moves each labelled row's label and
    ''' values one row down, clearing the values left behind. Finally row+1 takes the label of row
    ''' with blank values, so F1 on a Bancos row leaves an empty Bancos row beneath it.
    ''' </summary>
    Public Sub agregarCelda(row As Integer)
        dgvTelnevex.Rows.Add()
        Dim cellAValor As DataGridViewCell
        For index = dgvTelnevex.RowCount - 1 To row + 1 Step -1
            If dgvTelnevex.Rows(index).Cells(0).Value <> "" Then
                cellAValor = dgvTelnevex.Rows(index).Cells(0)
                dgvTelnevex.Rows(index + 1).Cells(0).Value = cellAValor.Value
                cellAValor = dgvTelnevex.Rows(index).Cells(1)
                dgvTelnevex.Rows(index + 1).Cells(1).Value = cellAValor.Value
                dgvTelnevex.Rows(index).Cells(1).Value = ""
                cellAValor = dgvTelnevex.Rows(index).Cells(2)
                dgvTelnevex.Rows(index + 1).Cells(2).Value = cellAValor.Value
                dgvTelnevex.Rows(index).Cells(2).Value = ""
            End If
        Next
        cellAValor = dgvTelnevex.Rows(row).Cells(0)
        dgvTelnevex.Rows(row + 1).Cells(0).Value = cellAValor.Value
        dgvTelnevex.Rows(row + 1).Cells(1).Value = ""
        dgvTelnevex.Rows(row + 1).Cells(2).Value = ""
    End Sub

    ''' <summary>
    ''' Reloads the grid from the company's .ini, or shows the four default labels with blank values
    ''' when that file does not exist.
    ''' </summary>
    Private Sub cbxEmpresa_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxEmpresa.SelectedIndexChanged
        dgvTelnevex.Rows.Clear()
        If File.Exists(RutaPrincipal.RutaConfigOMensajesTelnevex & cbxEmpresa.SelectedItem & ".ini") Then
            dgvTelnevex.Rows.Clear()
            inicializarGrilla(cbxEmpresa.SelectedItem)
        Else
            dgvTelnevex.Rows.Add("Ean13", "", "")
            dgvTelnevex.Rows.Add("Bancos", "", "")
            dgvTelnevex.Rows.Add("Observaciones", "", "")
            dgvTelnevex.Rows.Add("Resolución", "", "")
        End If
    End Sub

    ''' <summary>
    ''' Stores the chosen folder as the second field of the directory config and keeps the first
    ''' field. With no config file yet, the first field is written empty.
    ''' </summary>
    Private Sub btnDirectorio_Click(sender As Object, e As EventArgs) Handles btnDirectorio.Click


        Dim datosDirectorio As String
        Dim datosAEscribirDirectorio As String = ""
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtDirectorio.Text = FolderBrowserDialog1.SelectedPath
            If File.Exists(RutaPrincipal.RutaConfigOMensajesTelnevexDirectorio) Then
                datosDirectorio = LeerArchivos.LeerArchivoString(RutaPrincipal.RutaConfigOMensajesTelnevexDirectorio)
                datosAEscribirDirectorio = Split(datosDirectorio, "|")(0) + "|" + txtDirectorio.Text
            Else
                datosAEscribirDirectorio = "|" + txtDirectorio.Text
            End If
            Dim escribir As New StreamWriter(RutaPrincipal.RutaConfigOMensajesTelnevexDirectorio)
            escribir.WriteLine(datosAEscribirDirectorio)
            escribir.Close()
        End If
    End Sub

    ''' <summary>
    ''' Opens the requested PDFs in the root folder and in all its subfolders.
    ''' </summary>
    Private Sub btnAbrirPDF_Click(sender As Object, e As EventArgs) Handles btnAbrirPDF.Click
        Dim directorios As New DirectoryInfo(txtDirectorio.Text.Trim)
        abrirSubdirectorios(directorios)


    End Sub
    Public Sub abrirPDF(archivo As String)
        ' Starting a process with a file path opens it in the program associated with its
        ' extension.
        System.Diagnostics.Process.Start(archivo)
    End Sub
    Public Sub abrirPDfs(Directorio As String)
        ' txtRangoPDF holds names separated by commas: "101,102" looks for 101.pdf and 102.pdf in
        ' the folder. The names are not trimmed, so "101, 102" looks for " 102.pdf".
        Dim Archivos() As String = Split(txtRangoPDF.Text, ",")
        For index = 0 To Archivos.Count - 1
            If File.Exists(Directorio & "\" & Archivos(index) & ".pdf") Then
                abrirPDF(Directorio & "\" & Archivos(index) & ".pdf")
            End If
        Next
    End Sub
    ''' <summary>
    ''' Goes depth first, so each subfolder's PDFs open before those of its parent folder.
    ''' </summary>
    Public Sub abrirSubdirectorios(carpeta As DirectoryInfo)
        If carpeta.GetDirectories().Length > 0 Then
            For Each Subdir In carpeta.GetDirectories()
                abrirSubdirectorios(Subdir)
            Next
        End If
        abrirPDfs(carpeta.FullName)
    End Sub
End Class
