''' <summary>
''' A Windows form that edits per-company invoice texts in a grid, saves them to a company-named
''' .ini file, sends selected PostScript files raw to a chosen printer, and opens numbered PDFs
''' found under a folder tree. Choosing a company in cbxEmpresa rebuilds the grid from that
''' company's .ini, or adds default rows when there is none. imprimirArchivo first records the
''' folders, then calls EscribirArchivo to save the grid, then prints each listed file and empties
''' the list. A shared directory file holds two fields split by "|": the folder of the last printed
''' PostScript files and the PDF folder, and several handlers read and rewrite it.
''' </summary>
Public Class fTelnevexFacturaVenezuela

    Dim SeleccionarImpresora As New AlbeNia.Libreria.SeleccionarImpresora
    Dim datosAEscribir As New ArrayList
    Dim OperacionesComunesMensajes As New OperacionesComunesMensajes
    Dim ImprimirArchivos As New AlbeNia.Imprimir.ImprimirArchivos
    Dim LeerArchivos As New AlbeNia.Libreria.LeerArchivos


    ''' <summary>
    ''' Builds one line per grid row whose concept maps to a known tag and passes them to
    ''' InsertarMensajes for the selected company's .ini; returns the caught exception's message, or
    ''' an empty string when nothing failed.
    ''' </summary>
    Public Function EscribirArchivo()
        datosAEscribir.Clear()
        Dim seguirGuardando As Boolean = True
        Dim mensajeError As String = ""
        Try
            ' Stopping at Count - 2 leaves out the last row, which is the empty new-row entry when
            ' the grid lets users add rows.
            For i As Integer = 0 To dgvTelnevex.Rows.Count() - 2
                If dgvTelnevex.Rows(i).Cells(0).Value.ToString().Trim() <> "" Then
                    Dim tag As String = "" 'contiene el tag que se le asigna a cada concepto
                    Dim dato As String = "" 'contiene el dato que se agrego en la grilla
                    ' "Resolución" rows get no tag here, so they are not written back.
                    Select Case dgvTelnevex.Rows(i).Cells(0).Value.ToString().Trim()
                        Case "Dirección", "Direccion", "direccion", "dirección"
                            tag = "@p41  "
                        Case "comentarios", "Comentarios"
                            tag = "@comentarios  "
                        Case "Bancos"
                            tag = "@bancos  "
                    End Select
                    If tag <> "" Then
                        If dgvTelnevex.Rows(i).Cells(2).Value <> "" Then
                            ' Example: the row ("Bancos", "X", "Y") becomes "@bancos  X|Y"; the
                            ' two spaces after the tag are what inicializarGrilla splits on when
                            ' reloading.
                            datosAEscribir.Add(tag & dgvTelnevex.Rows(i).Cells(1).Value & "|" & dgvTelnevex.Rows(i).Cells(2).Value)
                        Else
                            datosAEscribir.Add(tag & dgvTelnevex.Rows(i).Cells(1).Value)
                        End If
                    End If
                End If
            Next
            ' When no row produced a line, nothing is written and the existing .ini is left as it
            ' was.
            If datosAEscribir.Count <> 0 And seguirGuardando Then
                OperacionesComunesMensajes.InsertarMensajes(AlbeNia.Libreria.RutaPrincipal.RutaConfigOMensajesTelnevex & cbxEmpresa.SelectedItem & ".ini", datosAEscribir, False)
            End If
        Catch ex As Exception
            mensajeError = ex.Message
        End Try
        Return mensajeError
    End Function

    ''' <summary>
    ''' Fills the printer list and shows the stored PDF folder, the second field of the directory
    ''' file, in txtDirectorio.
    ''' </summary>
    Private Sub fTelnevexFactura_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        cbxImpresora.Items.Clear()
        Dim direct As String
        For Each impresora As String In SeleccionarImpresora.ListarPestanaPanelWindows()
            cbxImpresora.Items.Add(impresora)
        Next
        OpenFileDialog1.Multiselect = True


        If IO.File.Exists(AlbeNia.Libreria.RutaPrincipal.RutaConfigOMensajesTelnevexDirectorio) Then
            direct = LeerArchivos.LeerArchivoString(AlbeNia.Libreria.RutaPrincipal.RutaConfigOMensajesTelnevexDirectorio)
            ' Expects the stored line to contain a "|", as both writers of the file produce.
            txtDirectorio.Text = Split(direct, "|")(1)
        End If


    End Sub

    ''' <summary>
    ''' Each line is split on two spaces, with the tag in Aux(0) and the value in Aux(1); a failing
    ''' line shows its error and the loop goes on with the next line.
    ''' </summary>
    Private Sub inicializarGrilla(ByVal empresa As String)
        Dim texto As String
        texto = LeerArchivos.LeerArchivoString(AlbeNia.Libreria.RutaPrincipal.RutaConfigOMensajesTelnevex + empresa + ".ini")
        Dim linea As String() = Split(texto, vbNewLine)

        For i As Integer = 0 To linea.Count - 1
            Try
                Dim Aux As String() = Split(linea(i), "  ")
                Select Case Aux(0)
                    Case "@p41"
                        ' Example: "@p41  Av. Principal" gives the row ("Dirección", "Av.
                        ' Principal"); a value saved as "X|Y" stays whole in the second column.
                        dgvTelnevex.Rows.Add("Dirección", Aux(1))
                    Case "@comentarios"
                        dgvTelnevex.Rows.Add("comentarios", Aux(1))
                    Case "@bancos"
                        dgvTelnevex.Rows.Add("Bancos", Aux(1))
                    Case "@resolucion"
                        ' Only resolution lines are split at "|": "@resolucion  A|B" gives "A" and
                        ' "B" after the tag is removed and both parts are trimmed.
                        dgvTelnevex.Rows.Add("Resolución", Split(linea(i), "|")(0).Replace("@resolucion", "").Trim(), Split(linea(i), "|")(1).Replace("@resolucion", "").Trim())
                End Select
            Catch ex As Exception
                fPrincipal.MostrarMensajes(ex.Message, "Error")
            End Try
        Next
        dgvTelnevex.Columns(1).Width = 150
        dgvTelnevex.Columns(2).Width = 50
    End Sub

    ''' <summary>
    ''' Opens the file dialog in the folder stored as the first field of the directory file; if
    ''' reading fails, the dialog starts with an empty directory.
    ''' </summary>
    Private Sub btnSeleccionar_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSeleccionar.Click
        txtInfo.Text = ""
        Dim direct As String
        Try
            direct = LeerArchivos.LeerArchivoString(AlbeNia.Libreria.RutaPrincipal.RutaConfigOMensajesTelnevexDirectorio)
        Catch ex As Exception
            direct = ""
        End Try

        OpenFileDialog1.InitialDirectory = Split(direct, "|")(0)
        OpenFileDialog1.Filter = "Postscript|*.ps"

        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            listbArchivos.Items.Clear()
            For Each carpeta As String In OpenFileDialog1.FileNames
                ' Only paths containing "_imp.ps" are listed; any other chosen file is dropped
                ' without notice.
                If carpeta.ToString().Contains("_imp.ps") Then
                    listbArchivos.Items.Add(carpeta)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Returns the caught exception's message, or an empty string; the folder is saved before
    ''' printing, even if printing later fails.
    ''' </summary>
    Public Function imprimirArchivo()
        txtInfo.Text = ""
        Dim direct As String
        Dim archivos As String = ""
        Dim mensajeError As String
        If listbArchivos.Items.Count > 0 Then
            ' Rebuilds the folder of the first listed file by joining every path part but the
            ' last: "C:\a\b\x_imp.ps" gives "C:\a\b".
            Dim arr() As String = Split(listbArchivos.Items(0), "\")
            Dim direcIni As String = arr(0)


            For i As Integer = 1 To arr.Count() - 2
                direcIni = direcIni + "\" + arr(i)
            Next


            If IO.File.Exists(AlbeNia.Libreria.RutaPrincipal.RutaConfigOMensajesTelnevexDirectorio) Then
                direct = LeerArchivos.LeerArchivoString(AlbeNia.Libreria.RutaPrincipal.RutaConfigOMensajesTelnevexDirectorio)
                ' Keeps the stored PDF folder as the second field; without a stored file, the
                ' textbox value is used.
                archivos = direcIni + "|" + Split(direct, "|")(1)
            Else
                archivos = direcIni + "|" + txtDirectorio.Text
            End If
            ' The StreamWriter overwrites the whole directory file with the single new line.
            Dim file As New System.IO.StreamWriter(AlbeNia.Libreria.RutaPrincipal.RutaConfigOMensajesTelnevexDirectorio)
            file.WriteLine(archivos)

            file.Close()

        End If
        mensajeError = ""
        Try
            ' The grid is saved before printing, and its returned error message is not checked.
            EscribirArchivo()

            Dim total As Integer = 0
            ' Printing needs both a selected printer and at least one listed file.
            If cbxImpresora.SelectedItem <> "" And listbArchivos.Items.Count > 0 Then
                txtInfo.Visible = True
                For i As Integer = 0 To listbArchivos.Items.Count - 1
                    Dim linea As String = listbArchivos.Items(i)
                    ImprimirArchivos.ImprimirRawPrinter(cbxImpresora.SelectedItem, linea, "")
                    txtInfo.Text = txtInfo.Text + linea + ControlChars.NewLine
                    total = total + 1
                Next
                ' The list is cleared after the loop, so pressing print again does not resend the
                ' same files.
                listbArchivos.Items.Clear()

                txtInfo.Text = txtInfo.Text & "Cantidad Archivos Impresos: " & total & ControlChars.NewLine
            Else
                MessageBox.Show("Tiene que seleccionar al menos un archivo y una impresora", "Error", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            mensajeError = ex.Message

        End Try
        Return mensajeError
    End Function

    ''' <summary>
    ''' F1 inserts a new entry below the current row.
    ''' </summary>
    Private Sub dgvTelnevex_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgvTelnevex.KeyDown
        If e.KeyCode() = Keys.F1 Then
            Dim numFila As Integer = dgvTelnevex.CurrentRow.Index
            agregarCelda(numFila)
        End If
    End Sub

    ''' <summary>
    ''' Appends a row, then walks upward from the bottom to row + 1, moving the three cells of each
    ''' row with a concept one row down and blanking its value cells; a VB comparison treats Nothing
    ''' as equal to "", so empty and new rows are skipped. Row + 1 then gets the current row's
    ''' concept with empty values, which lets one concept hold several lines.
    ''' </summary>
    Public Sub agregarCelda(ByVal row As Integer)
        dgvTelnevex.Rows.Add()
        Dim celda As DataGridViewCell
        For i As Integer = dgvTelnevex.RowCount - 1 To row + 1 Step -1
            If dgvTelnevex.Rows(i).Cells(0).Value <> "" Then
                celda = dgvTelnevex.Rows(i).Cells(0)
                dgvTelnevex.Rows(i + 1).Cells(0).Value = celda.Value
                celda = dgvTelnevex.Rows(i).Cells(1)
                dgvTelnevex.Rows(i + 1).Cells(1).Value = celda.Value
                dgvTelnevex.Rows(i).Cells(1).Value = ""
                celda = dgvTelnevex.Rows(i).Cells(2)
                dgvTelnevex.Rows(i + 1).Cells(2).Value = celda.Value
                dgvTelnevex.Rows(i).Cells(2).Value = ""
            End If
        Next
        celda = dgvTelnevex.Rows(row).Cells(0)
        dgvTelnevex.Rows(row + 1).Cells(0).Value = celda.Value
        dgvTelnevex.Rows(row + 1).Cells(1).Value = ""
        dgvTelnevex.Rows(row + 1).Cells(2).Value = ""

    End Sub

    ''' <summary>
    ''' Default rows have empty values, so EscribirArchivo writes just their tags until text is
    ''' entered.
    ''' </summary>
    Private Sub cbxEmpresa_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxEmpresa.SelectedIndexChanged
        dgvTelnevex.Rows.Clear()

        If IO.File.Exists(AlbeNia.Libreria.RutaPrincipal.RutaConfigOMensajesTelnevex & cbxEmpresa.SelectedItem & ".ini") Then
            dgvTelnevex.Rows.Clear()
            inicializarGrilla(cbxEmpresa.SelectedItem)

        Else
            dgvTelnevex.Rows.Add("Dirección", "", "")
            dgvTelnevex.Rows.Add("Comentarios", "", "")

        End If

    End Sub

    ''' <summary>
    ''' Replaces only the PDF folder field and keeps the stored PostScript folder; without a stored
    ''' file, the first field is left empty.
    ''' </summary>
    Private Sub btnDirectorio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDirectorio.Click
        Dim direct As String
        Dim archivos As String = ""
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtDirectorio.Text = FolderBrowserDialog1.SelectedPath
            If System.IO.File.Exists(AlbeNia.Libreria.RutaPrincipal.RutaConfigOMensajesTelnevexDirectorio) Then
                direct = LeerArchivos.LeerArchivoString(AlbeNia.Libreria.RutaPrincipal.RutaConfigOMensajesTelnevexDirectorio)
                archivos = Split(direct, "|")(0) + "|" + txtDirectorio.Text
            Else
                archivos = "|" + txtDirectorio.Text
            End If
            Dim file As New System.IO.StreamWriter(AlbeNia.Libreria.RutaPrincipal.RutaConfigOMensajesTelnevexDirectorio)
            file.WriteLine(archivos)

            file.Close()
        End If
    End Sub

    Private Sub btnAbrirPDF_Click(sender As System.Object, e As System.EventArgs) Handles btnAbrirPDF.Click
        Dim carpeta As New System.IO.DirectoryInfo(txtDirectorio.Text.Trim())
        abrirSubdirectorios(carpeta)
    End Sub

    Public Sub abrirPDF(ByVal archivo As String)
        ' Process.Start opens the file with the application that Windows has registered for its
        ' type.
        System.Diagnostics.Process.Start(archivo)
    End Sub

    ''' <summary>
    ''' txtRangoPDF holds comma-separated file names without extension; names are not trimmed, so
    ''' "1, 2" looks for "1.pdf" and " 2.pdf", and missing files are skipped.
    ''' </summary>
    Public Sub abrirPDfs(ByVal Directorio As String)
        Dim pdfs() As String = Split(txtRangoPDF.Text, ",")
        For i As Integer = 0 To pdfs.Count() - 1
            If System.IO.File.Exists(Directorio + "\" + pdfs(i) + ".pdf") Then
                abrirPDF(Directorio + "\" + pdfs(i) + ".pdf")
            End If
        Next

    End Sub

    ''' <summary>
    ''' Depth-first: every subfolder is handled before the folder's own PDFs are opened.
    ''' </summary>
    Public Sub abrirSubdirectorios(ByVal carpeta As System.IO.DirectoryInfo)
        If carpeta.GetDirectories().Length > 0 Then
            For Each subcarpeta As System.IO.DirectoryInfo In carpeta.GetDirectories()
                abrirSubdirectorios(subcarpeta)
            Next
        End If
        abrirPDfs(carpeta.FullName())

    End Sub


End Class
