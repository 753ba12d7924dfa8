' Keeps per-company message settings, prints PostScript files raw to a chosen printer, and opens
' PDFs by name from a folder tree. Choosing a company loads its .ini into a three-column grid
' (type, description, date); printing first saves that grid back to the same .ini, then sends each
' listed "_imp.ps" file to the printer and deletes it. A small directory file holds
' "lastPsFolder|pdfFolder": the file dialog reads the first field, the PDF search and
' txtDirectorio use the second, and each writer rewrites one field while keeping the other.
Imports AlbeNia.Libreria
Imports AlbeNia.Imprimir
Imports AlbeNia.PDF

Public Class fImpresionDocumentos
    Dim SeleccionarImpresora As New SeleccionarImpresora
    Dim datosAEscribir As New ArrayList
    Dim OperacionesComunesMensajes As New OperacionesComunesMensajes
    Dim ImprimirArchivos As New ImprimirArchivos
    Dim LeerArchivos As New LeerArchivos
    Function EscribirArchivo()
        datosAEscribir.Clear()
        Dim todbien As Boolean = True
        Dim mensajeError As String = ""
        Try
            ' The last grid row is never read; with AllowUserToAddRows on, that row is the grid's
            ' empty new-row entry.
            For i = 0 To Me.dgvTelnevex.Rows.Count - 2
                If dgvTelnevex.Rows(i).Cells(0).Value.ToString.Trim <> "" Then
                    Dim sto As String = ""
                    Select Case dgvTelnevex.Rows(i).Cells(0).Value.ToString.Trim
                        Case "Ean13"
                            sto = "@p45  "
                        Case "Observaciones"
                            sto = "@observaciones  "
                        Case "Bancos"
                            sto = "@bancos  "
                        Case "Resolución", "Resolucion"
                            ' A resolution row missing either value adds no line and clears
                            ' todbien. The whole file is then left unsaved, not just that row.
                            If dgvTelnevex.Rows(i).Cells(1).Value.ToString.Trim <> "" And dgvTelnevex.Rows(i).Cells(2).Value.ToString.Trim <> "" Then
                                '@resolucion  xxxx | 125/25
                                sto = "@resolucion  "
                            Else
                                todbien = False
                                MessageBox.Show("La resolución debe tener descripción y fecha", "Error", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
                            End If

                    End Select
                    If sto <> "" Then
                        ' The "|date" part is appended only when column 2 holds text, so Ean13,
                        ' Bancos and Observaciones rows usually produce a single value.
                        If dgvTelnevex.Rows(i).Cells(2).Value <> "" Then
                            datosAEscribir.Add(sto & dgvTelnevex.Rows(i).Cells(1).Value & "|" & dgvTelnevex.Rows(i).Cells(2).Value)
                        Else
                            datosAEscribir.Add(sto & dgvTelnevex.Rows(i).Cells(1).Value)

                        End If
                    End If
                End If
            Next
            ' The file is written only when at least one line was built and every resolution row
            ' was complete.
            If datosAEscribir.Count <> 0 And todbien Then
                OperacionesComunesMensajes.InsertarMensajes(RutaConfigOMensajesTelnevex & cbxEmpresa.SelectedItem & ".ini", datosAEscribir, False)
            End If
        Catch ex As Exception
            mensajeError = ex.Message
        End Try
        Return mensajeError
    End Function

    Private Sub fTelnevexFactura_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cbxImpresora.Items.Clear()
        ' The printer combo is refilled from the system printer list each time the form loads.
        Dim LImpresoras As List(Of String) = SeleccionarImpresora.ListarPestanaPanelWindows()
        For Each impresora As String In LImpresoras
            cbxImpresora.Items.Add(impresora)
        Next
        OpenFileDialog1.Multiselect = True
        If IO.File.Exists(RutaConfigOMensajesTelnevexDirectorio) Then
            Dim directorioArchivo As String = LeerArchivos.LeerArchivoString(RutaConfigOMensajesTelnevexDirectorio)
            ' The second field of the directory file is the PDF folder. A file without "|" makes
            ' this index throw.
            txtDirectorio.Text = Split(directorioArchivo, "|")(1)
        End If
    End Sub
    ''' <summary>
    ''' Reads the company .ini that EscribirArchivo writes and adds one grid row per recognised tag.
    ''' Lines with any other tag are ignored.
    ''' </summary>
    Private Sub inicializarGrilla(empresa As String)
        Dim RutaArchivoEmpresa As String = RutaConfigOMensajesTelnevex & empresa & ".ini"
        Dim get_archivoEmpresa As String = LeerArchivos.LeerArchivoString(RutaArchivoEmpresa)
        Dim lista As String() = Split(get_archivoEmpresa, vbNewLine)
        For i As Integer = 0 To lista.Count - 1
            Try
                ' The tag and the value are separated by two spaces, so a value that itself
                ' contains two spaces is cut at that point.
                Dim linea As String() = Split(lista(i), "  ")
                Select Case linea(0)

                    Case "@p45"
                        dgvTelnevex.Rows.Add("Ean13", linea(1))
                    Case "@observaciones"
                        dgvTelnevex.Rows.Add("Observaciones", linea(1))
                    Case "@bancos"
                        dgvTelnevex.Rows.Add("Bancos", linea(1))
                    Case "@resolucion"
                        ' Resolution lines are split on "|" instead: the text before it, minus the
                        ' tag, is the description, and the text after it is the date. A line
                        ' without "|" throws; the catch below reports it and moves on to the next
                        ' line.
                        dgvTelnevex.Rows.Add("Resolución", Split(lista(i), "|")(0).Replace("@resolucion", "").Trim, Split(lista(i), "|")(1).Replace("@resolucion", "").Trim)
                End Select
            Catch ex As Exception
                'error de digitacion
                fPrincipal.MostrarMensajes(ex.Message, "Error")
            End Try
        Next
        dgvTelnevex.Columns(1).Width = 150
        dgvTelnevex.Columns(2).Width = 50
    End Sub

    Private Sub btnSeleccionar_Click_1(sender As Object, e As EventArgs) Handles btnSeleccionar.Click
        txtInfo.Text = ""
        Dim directorioArchivo As String
        Try
            directorioArchivo = LeerArchivos.LeerArchivoString(RutaConfigOMensajesTelnevexDirectorio)
        Catch
            directorioArchivo = ""
        End Try
        ' The first field of the directory file is the folder where the last PostScript files were
        ' picked. If reading fails, the dialog opens without a start folder.
        OpenFileDialog1.InitialDirectory = Split(directorioArchivo, "|")(0)
        OpenFileDialog1.Filter = "Postscript|*.ps"
        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            listbArchivos.Items.Clear()
            For Each s As String In OpenFileDialog1.FileNames
                ' Only files whose path contains "_imp.ps" are listed, even when others are
                ' selected.
                If s.ToString.Contains("_imp.ps") Then
                    listbArchivos.Items.Add(s)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Remembers the folder, saves the grid, then prints and deletes every listed file. Returns the
    ''' exception message, or "" on success.
    ''' </summary>
    Function imprimirArchivo()
        txtInfo.Text = ""
        Dim directorioArchivo As String
        Dim folder As String = ""
        Dim error_nuevo As String
        If listbArchivos.Items.Count > 0 Then
            ' Rebuilds the folder of the first file by joining every path segment except the last.
            ' For example, "C:\out\a_imp.ps" gives "C:\out".
            Dim lista As String = Split(listbArchivos.Items(0), "\")(0)
            For j = 1 To Split(listbArchivos.Items(0), "\").Count - 2
                lista = lista & "\" & Split(listbArchivos.Items(0), "\")(j)
            Next

            If IO.File.Exists(RutaConfigOMensajesTelnevexDirectorio) Then
                directorioArchivo = LeerArchivos.LeerArchivoString(RutaConfigOMensajesTelnevexDirectorio)
                folder = lista & "|" & Split(directorioArchivo, "|")(1)
            Else
                folder = lista & "|" & txtDirectorio.Text
            End If
            ' The StreamWriter overwrites the directory file, so the PDF folder is copied into the
            ' new line to keep it.
            Dim objWriter As New System.IO.StreamWriter(RutaConfigOMensajesTelnevexDirectorio)
            objWriter.WriteLine(folder)
            objWriter.Close()
        End If
        error_nuevo = ""

        Try
            EscribirArchivo()
            Dim contador As Integer = 0


            If cbxImpresora.SelectedItem <> "" And listbArchivos.Items.Count > 0 Then
                txtInfo.Visible = True
                For i = 0 To listbArchivos.Items.Count - 1
                    Dim archivo As String = listbArchivos.Items(i)
                    ' The file is sent to the selected printer as raw data, with no conversion
                    ' step.
                    ImprimirArchivos.ImprimirRawPrinter(cbxImpresora.SelectedItem, archivo, "")
                    txtInfo.Text = txtInfo.Text & archivo & vbNewLine
                    ' Replacing "imp" with "pdf" targets the companion file. For example,
                    ' "C:\out\a_imp.ps" also deletes "C:\out\a_pdf.ps" before the printed file
                    ' itself.
                    IO.File.Delete(archivo.ToString.Replace("imp", "pdf"))
                    IO.File.Delete(archivo)
                    contador += 1
                Next
                listbArchivos.Items.Clear()
                txtInfo.Text = txtInfo.Text & "Cantidad Archivos Impresos: " & contador & vbNewLine
            Else
                MessageBox.Show("Tiene que seleccionar al menos un archivo y una impresora", "Error", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            error_nuevo = ex.Message
        End Try

        Return error_nuevo
    End Function


    Private Sub dgvTelnevex_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvTelnevex.KeyDown
        If e.KeyCode = Keys.F1 Then
            Dim row As Integer = Me.dgvTelnevex.CurrentRow.Index
            agregarCelda(row)
        End If
    End Sub
    ''' <summary>
    ''' Inserts an empty row below the given row with the same type, so one type can have several
    ''' lines. Rows below that have a type are shifted down by one, working from the bottom upwards.
    ''' </summary>
    Sub agregarCelda(row As Integer)
        Me.dgvTelnevex.Rows.Add()
        Dim objeto As DataGridViewCell
        ' Each shifted row keeps its type but has its description and date cleared; the row below
        ' it then takes over the copied values.
        For i As Integer = Me.dgvTelnevex.RowCount - 1 To row + 1 Step -1
            If Me.dgvTelnevex.Rows(i).Cells(0).Value <> "" Then
                'cambio el combo
                objeto = Me.dgvTelnevex.Rows(i).Cells(0)
                Me.dgvTelnevex.Rows(i + 1).Cells(0).Value = objeto.Value
                'cambio el titulo
                objeto = Me.dgvTelnevex.Rows(i).Cells(1)
                Me.dgvTelnevex.Rows(i + 1).Cells(1).Value = objeto.Value
                'inserto vacio anterior
                Me.dgvTelnevex.Rows(i).Cells(1).Value = ""
                'cambio la fecha
                objeto = Me.dgvTelnevex.Rows(i).Cells(2)
                Me.dgvTelnevex.Rows(i + 1).Cells(2).Value = objeto.Value
                'inserto vacio anterior
                Me.dgvTelnevex.Rows(i).Cells(2).Value = ""
            End If
        Next
        ' For example, pressing F1 on row 0 of Ean13/Bancos/Observaciones/Resolución leaves Ean13,
        ' an empty Ean13 row, Bancos, Observaciones, Resolución.
        objeto = Me.dgvTelnevex.Rows(row).Cells(0)
        Me.dgvTelnevex.Rows(row + 1).Cells(0).Value = objeto.Value
        Me.dgvTelnevex.Rows(row + 1).Cells(1).Value = ""
        Me.dgvTelnevex.Rows(row + 1).Cells(2).Value = ""
    End Sub

    Private Sub cbxEmpresa_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxEmpresa.SelectedIndexChanged
        Me.dgvTelnevex.Rows.Clear()
        If IO.File.Exists(RutaConfigOMensajesTelnevex & cbxEmpresa.SelectedItem & ".ini") Then
            Me.dgvTelnevex.Rows.Clear()
            inicializarGrilla(cbxEmpresa.SelectedItem)
        Else
            ' A company without a file starts with one empty row for each of the four types.
            Me.dgvTelnevex.Rows.Add("Ean13", "", "")
            Me.dgvTelnevex.Rows.Add("Bancos", "", "")
            Me.dgvTelnevex.Rows.Add("Observaciones", "", "")
            Me.dgvTelnevex.Rows.Add("Resolución", "", "")
        End If
    End Sub

    Private Sub btnDirectorio_Click(sender As Object, e As EventArgs) Handles btnDirectorio.Click
        Dim folder As String
        Dim directorioArchivo As String
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtDirectorio.Text = FolderBrowserDialog1.SelectedPath
            If IO.File.Exists(RutaConfigOMensajesTelnevexDirectorio) Then
                directorioArchivo = LeerArchivos.LeerArchivoString(RutaConfigOMensajesTelnevexDirectorio)
                ' The first field (last PostScript folder) is kept and only the PDF folder is
                ' replaced.
                folder = Split(directorioArchivo, "|")(0) & "|" & txtDirectorio.Text
            Else
                folder = "|" & txtDirectorio.Text
            End If
            Dim objWriter As New System.IO.StreamWriter(RutaConfigOMensajesTelnevexDirectorio)
            objWriter.WriteLine(folder)
            objWriter.Close()
        End If
    End Sub

    Private Sub btnAbrirPDF_Click(sender As Object, e As EventArgs) Handles btnAbrirPDF.Click
        Dim d As IO.DirectoryInfo = New IO.DirectoryInfo(txtDirectorio.Text.Trim)
        abrirSubdirectorios(d)
    End Sub

    Sub abrirPDF(archivo As String)
        Process.Start(archivo)
    End Sub
    ''' <summary>
    ''' Opens "&lt;name&gt;.pdf" in this folder for each comma-separated name in txtRangoPDF,
    ''' skipping names with no such file. Names are used as typed, so a space after a comma becomes
    ''' part of the name.
    ''' </summary>
    Sub abrirPDfs(Directorio As String)
        Dim lista_nombres As String() = Split(txtRangoPDF.Text, ",")
        For i As Integer = 0 To lista_nombres.Count - 1
            If IO.File.Exists(Directorio & "\" & lista_nombres(i) & ".pdf") Then
                abrirPDF(Directorio & "\" & lista_nombres(i) & ".pdf")
            End If
        Next
    End Sub
    ''' <summary>
    ''' Depth-first: every subfolder is searched before the folder itself, so matching PDFs at any
    ''' depth are opened.
    ''' </summary>
    Sub abrirSubdirectorios(carpeta As IO.DirectoryInfo)
        If carpeta.GetDirectories.Length > 0 Then
            For Each folder As System.IO.DirectoryInfo In carpeta.GetDirectories
                abrirSubdirectorios(folder)
            Next
        End If
        abrirPDfs(carpeta.FullName)
    End Sub
End Class
