' Turns a chosen PostScript control program, optionally followed by a data file, into a printed
' job or a PDF, using a Windows form. The browse handlers fill txtPSProg and cbxDatos.
' ConcatenePSMasDatos copies the lines of both into one .ps file and returns its path.
' btnPrintPS_Click sends that file to a printer through imprimirArchivoPS, and generarPDF converts
' it with a Ghostscript DLL. Registration builds a temporary RegImp.ps from the registration
' form's values and prints it the same way. Validation only checks file size, the extension, or
' whether the words INICIO and FIN are present.
Imports System.IO
Imports System.Runtime.CompilerServices
Imports AlbeNia.Imprimir
Imports AlbeNia.Libreria
Imports AlbeNia.PDF
Public Class fAlbeNiaCliente
    Dim AbrirDialogo As New AlbeNia.Libreria.AbrirDialogo
    Dim OperacionesComunesAlbeNiaCliente As New OperacionesComunesAlbeNiaCliente
    Dim ImprimirArchivo As New AlbeNia.Imprimir.ImprimirArchivos
    Dim LeerArchivos As New AlbeNia.Libreria.LeerArchivos
    Dim ProcesarGeneracionPDF As New AlbeNia.PDF.ProcesarGeneracionPDF
    ''' <summary>
    ''' Fixed path of the registration job in the startup folder. btnRegisterPrinter_Click writes
    ''' it, and imprimirArchivoPS deletes it once it has been sent to a printer.
    ''' </summary>
    Dim NombreArchivoTempPSFile As String = Application.StartupPath & "\RegImp.ps"

    Private Sub btnBrowsePSProg_Click(sender As Object, e As EventArgs) Handles btnBrowsePSProg.Click
        Try
            ' Fills txtPSProg from the file dialog. The check below only shows a warning; its
            ' Boolean result is discarded, and any exception, such as a missing path, is
            ' swallowed.
            AbrirDialogo.CargarDialogoArcchivo(txtPSProg)
            validarArchivoConExtencion(txtPSProg.Text)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only for a file of at least 100 bytes whose name ends in .ps or .PS, so a
    ''' mixed-case .Ps is rejected. For example, a 99-byte run.ps fails on size, and a 5 KB run.txt
    ''' fails on extension. A missing file throws from FileInfo.Length instead of returning False.
    ''' </summary>
    Private Function validarArchivoConExtencion(nombreArchivo As String)
        Dim valid As Boolean = False
        Dim InfoArchivoPS As New FileInfo(nombreArchivo)
        Dim tamanoArchivo As Int64 = InfoArchivoPS.Length
        If tamanoArchivo < 100 Or (Not nombreArchivo.EndsWith(".ps") And Not nombreArchivo.EndsWith(".PS")) Then
            MessageBox.Show("Archivo PS parece estar vacío o es demasiado pequeño o no ser un Programa de Control válido", "ADVERTENCIA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            valid = True
        End If
        Return valid
    End Function

    Private Sub btnRegisterPrinter_Click(sender As Object, e As EventArgs) Handles btnRegisterPrinter.Click
        Hide()
        Dim data As New ArrayList
        Dim counter As Integer = 0
        ' The registration dialog is modal, so the values below are read only after it closes.
        fAlbeNiaClienteFormularioRegistro.ShowDialog()
        Me.WindowState = FormWindowState.Minimized
        Try
            Dim CopiarRegistroPDFArray As ArrayList = OperacionesComunesAlbeNiaCliente.ArchivoRegistro()
            ' The lines from ArchivoRegistro come first and are followed by a block of @p01 to
            ' @p05 lines.
            For Each item As String In CopiarRegistroPDFArray
                data.Add(item)
            Next
            data.Add(vbCrLf)
            ' InIcIo and FinDeDocumento contain INICIO and FIN when upper-cased, which lets
            ' validarArchivo accept this file in imprimirArchivoPS.
            data.Add("InIcIo")
            data.Add(String.Format("@p01 {0}", OperacionesComunesAlbeNiaCliente.Compania))
            data.Add(String.Format("@p02 {0}", OperacionesComunesAlbeNiaCliente.Contacto))
            data.Add(String.Format("@p03 {0}", OperacionesComunesAlbeNiaCliente.Telefono))
            data.Add(String.Format("@p04 {0}", OperacionesComunesAlbeNiaCliente.Correo))
            data.Add(String.Format("@p05 {0}", OperacionesComunesAlbeNiaCliente.Fecha))
            data.Add("FinDeDocumento")
            data.Add(vbCrLf)
            EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacion(NombreArchivoTempPSFile, data)
        Catch ex As Exception
            MessageBox.Show("Error en btnRegisterPrinter_Click: " & ex.Message, "Problema de Registro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        ' Runs independently of the block above, so the printer dialog still appears if writing
        ' the file failed.
        Try
            Dim myPrintDialog As New PrintDialog
            myPrintDialog.PrinterSettings = New System.Drawing.Printing.PrinterSettings
            If myPrintDialog.ShowDialog() = DialogResult.OK Then
                imprimirArchivoPS(NombreArchivoTempPSFile, myPrintDialog.PrinterSettings.PrinterName)
            End If
        Catch ex As Exception
            MessageBox.Show("Error registrando impresora: " & ex.Message, "Problema de Registro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Re-reads the finished file and prints it on the named printer only if validarArchivo accepts
    ''' its text. A printed file is then deleted, which also removes the concatenated .ps built for
    ''' btnPrintPS_Click. A rejected file is kept.
    ''' </summary>
    Private Sub imprimirArchivoPS(nombreArchivoTempPSFile As String, impresora As String)
        Dim ArrayArchivoFinal As New ArrayList
        ArrayArchivoFinal.Add(Path.GetFileName(nombreArchivoTempPSFile.Replace(".pdf", "")))
        If validarArchivo(LeerArchivos.LeerArchivoString(nombreArchivoTempPSFile)) Then
            ImprimirArchivo.ImprimirArchivosImpresoraFija(impresora, nombreArchivoTempPSFile)
            If File.Exists(nombreArchivoTempPSFile) Then File.Delete(nombreArchivoTempPSFile)
        Else
            MessageBox.Show("Archivo Concatenado parece no tener esctructura AlbeNia válida", "ADVERTENCIA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub btnBrowseDataFiles_Click(sender As Object, e As EventArgs) Handles btnBrowseDataFiles.Click
        Try
            cbxDatos.Items.Clear()
            ' Multiple selection is enabled only around the dialog call.
            AbrirDialogo.CambioSeleccion(True)
            AbrirDialogo.CargarDialogoArcchivoMultiple(cbxDatos)
            ' Item 0 becomes the selected data file, and only that file is read and checked. An
            ' empty selection throws here, and the empty Catch swallows it.
            cbxDatos.SelectedItem = cbxDatos.Items.Item(0)
            Dim InfoArchivoTXT As New FileInfo(cbxDatos.SelectedItem)
            Dim tamanoArchivo As Int64 = InfoArchivoTXT.Length
            Dim ArchivoDatos As String = LeerArchivos.LeerArchivoString(cbxDatos.SelectedItem)
            If (validarArchivo(ArchivoDatos) = False) Then
                MessageBox.Show("Archivo de Datos parece no tener esctructura AlbeNia válida", "ADVERTENCIA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            AbrirDialogo.CambioSeleccion(False)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Case-insensitive substring test that needs both INICIO and FIN anywhere in the text. For
    ''' example, the single word "definicion" upper-cases to DEFINICION, which contains both, so it
    ''' passes. A Nothing input throws in ToUpper and is caught, giving False.
    ''' </summary>
    Private Function validarArchivo(Datos As String)
        Dim valid As Boolean = False
        Try
            If Datos.ToUpper().Contains("INICIO") And Datos.ToUpper().Contains("FIN") Then valid = True
        Catch ex As Exception
        End Try
        Return valid
    End Function

    Private Sub btnPrintPS_Click(sender As Object, e As EventArgs) Handles btnPrintPS.Click
        ' The combined file is written before any check. An invalid selection yields an empty path
        ' here.
        Dim ArchivoFinal As String = ConcatenePSMasDatos()
        Try
            If validarArchivo(LeerArchivos.LeerArchivoString(ArchivoFinal)) Then
                Dim myPrintDialog As New PrintDialog
                myPrintDialog.PrinterSettings = New System.Drawing.Printing.PrinterSettings
                If myPrintDialog.ShowDialog() = DialogResult.OK Then
                    imprimirArchivoPS(ArchivoFinal, myPrintDialog.PrinterSettings.PrinterName)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error registrando impresora: " & ex.Message, "Problema de Registro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Builds one .ps from the control program's lines followed by the data file's lines. With a
    ''' data file selected, the output goes next to it with the same base name, so C:\in\lote.txt
    ''' gives C:\in\lote.ps. Without a data file, the name joins the program's base name, an
    ''' underscore and the data file's base name.
    ''' </summary>
    Private Function ConcatenePSMasDatos()
        Dim ArchivoFinal As String = ""
        Dim listaArchivoFinal As New ArrayList
        Try
            ' The first branch needs a selected data file. Both branches need txtPSProg to contain
            ' a lowercase .ps somewhere in the path.
            If txtPSProg.Text.Trim() <> "" And txtPSProg.Text.Contains(".ps") AndAlso (cbxDatos.SelectedItem <> Nothing) Then
                listaArchivoFinal.AddRange(LeerArchivos.LeerArchivo(txtPSProg.Text, ""))
                If cbxDatos.SelectedItem <> Nothing Then listaArchivoFinal.AddRange(LeerArchivos.LeerArchivo(cbxDatos.SelectedItem, ""))
                ArchivoFinal = Path.GetDirectoryName(cbxDatos.SelectedItem) + "\" + Path.GetFileNameWithoutExtension(cbxDatos.SelectedItem) + ".ps"
                EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacion(QuitarCaracteresParaTagsArchivo(ArchivoFinal), listaArchivoFinal)
            ElseIf txtPSProg.Text.Trim() <> "" And txtPSProg.Text.Contains(".ps") Then
                listaArchivoFinal.AddRange(LeerArchivos.LeerArchivo(txtPSProg.Text, ""))
                If cbxDatos.SelectedItem <> "" Then listaArchivoFinal.AddRange(LeerArchivos.LeerArchivo(cbxDatos.SelectedItem, ""))
                ArchivoFinal = Path.GetDirectoryName(txtPSProg.Text) + "\" + Path.GetFileNameWithoutExtension(txtPSProg.Text) + "_" + Path.GetFileNameWithoutExtension(cbxDatos.SelectedItem) + ".ps"
                EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacion(ArchivoFinal, listaArchivoFinal)
            Else
                MessageBox.Show("Archivo a imprimir no válido", "ADVERTENCIA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
        End Try
        ' In the first branch, the written path was cleaned the same way, so callers read back the
        ' file that was written.
        ArchivoFinal = QuitarCaracteresParaTagsArchivo(ArchivoFinal)
        Return ArchivoFinal
    End Function

    Private Sub btnGenPDF_Click(sender As Object, e As EventArgs) Handles btnGenPDF.Click
        ' False means the current selection is concatenated and converted, not a dropped file.
        generarPDF(False)
    End Sub

    Private Sub llblAlbenia_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llblAlbenia.LinkClicked
        ' The label text is handed to the shell's default handler, so it must be a URL or a path.
        Process.Start(llblAlbenia.Text)
    End Sub

    Private Sub fAlbeNiaCliente_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The form stays hidden until activation is settled. A ZendaVelAlbeNia folder under the
        ' roaming application data folder marks an activated install.
        Hide()
        lblVersion.Text = $"Versión: {My.Application.Info.Version.Major}-{My.Application.Info.Version.Minor}-{My.Application.Info.Version.Build} {My.Application.Info.Version.MinorRevision}"
        Dim PathZendaVelAlbeNia As String = String.Format("{0}\{1}", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ZendaVelAlbeNia")
        If Not Directory.Exists(PathZendaVelAlbeNia) Then
            fAlbeNiaClienteSecure.ShowDialog()
            ' The code entered in fAlbeNiaClienteSecure must equal a fixed value. On a match the
            ' folder is created, so later starts skip the prompt; otherwise the form closes.
            If fAlbeNiaClienteSecure.sCodActivacion = "abcd1234." Then
                Directory.CreateDirectory(PathZendaVelAlbeNia)
                Show()
            Else
                Close()
            End If
        Else
            Show()
        End If
    End Sub

    Private Sub btnLimpiarPS_Click(sender As Object, e As EventArgs) Handles btnLimpiarPS.Click
        txtPSProg.Text = ""
    End Sub

    Private Sub btnLimpiarDatos_Click(sender As Object, e As EventArgs) Handles btnLimpiarDatos.Click
        cbxDatos.Items.Clear()
        cbxDatos.Text = ""
    End Sub

    Private Sub fAlbeNiaCliente_DragEnter(sender As Object, e As DragEventArgs) Handles Me.DragEnter
        ' Each dropped file with a .ps ending and at least 100 bytes is converted to PDF straight
        ' from DragEnter.
        Dim filePaths As String() = DirectCast(e.Data.GetData(DataFormats.FileDrop), String())
        For Each item As String In filePaths
            If validarArchivoConExtencion(item) Then generarPDF(True, item)
        Next
    End Sub

    ''' <summary>
    ''' Chooses the source .ps (a dropped file or a freshly concatenated one) and derives the PDF
    ''' path, so C:\out\lote.ps becomes C:\out\lote.pdf. Both are passed to the Ghostscript DLL. The
    ''' source .ps is deleted only when conversion does not throw, and that includes a dropped
    ''' original. The PDF is opened whenever it exists.
    ''' </summary>
    Public Sub generarPDF(drop As Boolean, Optional nombreArchivoGenerar As String = "")
        Dim plataformaSO As String = ""
        Dim nombreArchivoPS As String = ""
        Dim ArchivoPDFFinal As String = ""
        If drop Then
            nombreArchivoPS = nombreArchivoGenerar
        Else
            nombreArchivoPS = QuitarCaracteresParaTagsArchivo(ConcatenePSMasDatos())
        End If
        ' Comma-separated Ghostscript arguments passed as one string. -sOutputFile= carries no
        ' path here, because the output path travels separately as ArchivoPDFFinal.
        Dim argumentosPersonales As String = "ps2pdf , -dNOPAUSE, -dBATCH, -dSAFER, -r300, -sDEVICE=pdfwrite, -sOutputFile=,-c,.setpdfwrite,-f,"
        Dim prosStartInfo As New ProcessStartInfo
        ' The DLL name follows the process bitness, not the OS, so a 32-bit process on 64-bit
        ' Windows gets gswindll32.
        If Environment.Is64BitProcess Then
            plataformaSO = "gswindll64"
        Else
            plataformaSO = "gswindll32"
        End If
        Try
            ArchivoPDFFinal = QuitarCaracteresParaTagsArchivo(nombreArchivoPS.Replace(".ps", ".pdf"))
            ProcesarGeneracionPDF.GenerarConGSdllSinConfiguracion(plataformaSO, nombreArchivoPS, ArchivoPDFFinal, argumentosPersonales)
            File.Delete(nombreArchivoPS)
        Catch ex As Exception
            MessageBox.Show("Error generando PDF : " & ex.Message, "Problema de conversión a PDF", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        If File.Exists(ArchivoPDFFinal) Then
            Process.Start(ArchivoPDFFinal)
        End If
    End Sub

    ''' <summary>
    ''' Removes #, °, ?, | and &amp; from the whole path and maps accented vowels and Ñ/ñ to plain
    ''' letters, while backslashes and colons stay. For example, C:\Año#1\Señal?.ps becomes
    ''' C:\Ano1\Senal.ps, so folder names change too.
    ''' </summary>
    Public Function QuitarCaracteresParaTagsArchivo(cadena As String)
        Dim cadenaCorr As String = cadena
        ' Where "/" separates folders (Unix) it stays.
        If IO.Path.DirectorySeparatorChar <> "/"c Then cadenaCorr = cadenaCorr.Replace("/", "-")
        cadenaCorr = cadenaCorr.Replace("#", "")
        cadenaCorr = cadenaCorr.Replace("°", "")
        cadenaCorr = cadenaCorr.Replace("?", "")
        cadenaCorr = cadenaCorr.Replace("Ñ", "N")
        cadenaCorr = cadenaCorr.Replace("ñ", "n")
        cadenaCorr = cadenaCorr.Replace("Á", "A")
        cadenaCorr = cadenaCorr.Replace("á", "a")
        cadenaCorr = cadenaCorr.Replace("É", "E")
        cadenaCorr = cadenaCorr.Replace("é", "e")
        cadenaCorr = cadenaCorr.Replace("Í", "I")
        cadenaCorr = cadenaCorr.Replace("í", "i")
        cadenaCorr = cadenaCorr.Replace("Ó", "O")
        cadenaCorr = cadenaCorr.Replace("ó", "o")
        cadenaCorr = cadenaCorr.Replace("Ú", "U")
        cadenaCorr = cadenaCorr.Replace("ú", "u")
        cadenaCorr = cadenaCorr.Replace("|", "")
        cadenaCorr = cadenaCorr.Replace("&", "")
        Return cadenaCorr
    End Function

End Class
