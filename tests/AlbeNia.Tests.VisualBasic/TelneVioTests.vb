' Drives each TelneVio screen end to end through the Windows Forms default instances and checks
' the files, notices and print data it produces. The PruebasTelneVio module opens the main window
' on a named process, answers modal dialogs from a timer, and turns the configured Windows-style
' paths into usable ones. Each test opens a screen with Abrir, may start Responder, sets controls,
' clicks the toolbar, asserts on the output and calls Cerrar in Finally. Responder's timer lives
' in a module field that Cerrar disposes, so the timer from one test does not outlive it. Tests
' that redirect shared paths restore them in Finally.
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports AlbeNia.Libreria
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports Xunit
Imports Ventanas = TelneVio.My.MyProject

' Part 009 (TelneVio): each screen job T1-T11 through the default form instances, as fPrincipal
' joins them: the main window is shown, the process name puts the screen in its panel, the test
' fills the screen's controls and presses the toolbar's Aceptar or Cancelar. Windows need a display
' (Xvfb). The install root is the test host's folder, as for the other VB tests.
Friend Module PruebasTelneVio
    ''' <summary>
    ''' Responder replaces this timer and Cerrar disposes it, so one test's answering timer does not
    ''' stay behind for later tests.
    ''' </summary>
    Private reloj As Timer

    ''' <summary>
    ''' fPrincipal is the default instance, so the screens reach the same window. It must be shown
    ''' before MostrarFormularioDesdeArchivo loads the process's screen into its panel, and some
    ''' processes run and close the window within this call.
    ''' </summary>
    Friend Function Abrir(proceso As String) As TelneVio.fPrincipal
        Dim principal = Ventanas.Forms.fPrincipal
        principal.Show()
        principal.MostrarFormularioDesdeArchivo(True, proceso)
        Return principal
    End Function

    Friend Sub Cerrar(principal As TelneVio.fPrincipal)
        If reloj IsNot Nothing Then reloj.Dispose()
        reloj = Nothing
        ' Screens that finish their job close the main window themselves, so it is closed here
        ' only while it is still alive.
        If Not principal.IsDisposed Then principal.Close()
    End Sub

    ''' <summary>Answers every modal dialog with the result given and keeps the message of each one.</summary>
    Friend Function Responder(resultado As DialogResult) As List(Of String)
        Dim mensajes As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread, and a running modal dialog keeps
        ' processing messages. That lets the timer reach dialogs that a PerformClick opens and
        ' then waits on.
        reloj = New Timer With {.Interval = 100}
        AddHandler reloj.Tick, Sub()
                                   ' ToList copies the forms first, because closing a dialog
                                   ' changes Application.OpenForms.
                                   For Each dialogo In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                                       ' A form that has a private msgbox_text field reports that
                                       ' text; any other form reports its title.
                                       Dim texto = dialogo.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                       mensajes.Add(If(texto Is Nothing, dialogo.Text, CStr(texto.GetValue(dialogo))))
                                       ' Setting DialogResult on a modal form ends its modal loop
                                       ' and hands that result back to the code that showed it.
                                       dialogo.DialogResult = resultado
                                   Next
                               End Sub
        reloj.Start()
        ' The list fills as dialogs appear, so callers read it only after the clicks that raise
        ' those dialogs.
        Return mensajes
    End Function

    Friend Function Ruta(rutaCodigo As String) As String
        ' The configured paths use backslashes. Turning them into "/" makes them usable here, and
        ' creating the folder lets the screen write to it.
        Dim archivo = rutaCodigo.Replace("\", "/")
        Directory.CreateDirectory(Path.GetDirectoryName(archivo))
        Return archivo
    End Function

    Friend Function Lineas(archivo As String) As String()
        Return File.ReadAllLines(archivo.Replace("\", "/"))
    End Function

End Module

<Collection("DatosConfiguracion")>
Public Class TelneVioTests
    Private ReadOnly carpeta As String = PruebasLibreria.CarpetaNueva()

    <Fact>
    Public Sub T1_Fechas_EscribeFechasTipoSalidaYMetodoYCierraLaVentana()
        Dim archivo = Ruta(RutaPrincipal.RutaConfigOMensajeSelviria)
        Dim principal = Abrir("Fechas")
        Try
            Dim fechas = Ventanas.Forms.fFechas
            fechas.cbxTipo.SelectedIndex = 2
            fechas.dtpFechaInicial.Value = New Date(2024, 1, 5)
            fechas.dtpFechaFinal.Value = New Date(2024, 2, 6)
            fechas.cbxImpresion.SelectedIndex = 1
            fechas.cbxMetodo.SelectedIndex = 2
            ' The dates are taken from the pickers' own Text, so the expectation follows the
            ' controls' display format. The expected lines pair print index 1 with "PDF" and
            ' method index 2 with "M3".
            Dim esperado = {"2", fechas.dtpFechaInicial.Text, fechas.dtpFechaFinal.Text, "PDF", "M3"}
            principal.tspAceptar.PerformClick()
            Assert.Equal(esperado, Lineas(archivo))
            ' Aceptar finishes the job and closes the main window.
            Assert.True(principal.IsDisposed)
        Finally
            Cerrar(principal)
            File.Delete(archivo)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a one-page letter-size PDF with iTextSharp whose Subject metadata carries the invoice
    ''' fields, and the expected message lines come from that subject text.
    ''' </summary>
    Private Function CrearPdf(nombre As String, asunto As String) As String
        Dim archivo = Path.Combine(carpeta, nombre & ".pdf")
        Dim documento As New Document(PageSize.LETTER)
        PdfWriter.GetInstance(documento, New FileStream(archivo, FileMode.Create))
        documento.AddSubject(asunto)
        documento.Open()
        documento.Add(New Paragraph(nombre))
        documento.Close()
        Return archivo
    End Function

    <Fact>
    Public Sub T2_EnvioCorreoSybeNo_CopiaLosPdfYEscribeUnMensajePorNit()
        Dim raiz = Path.Combine(carpeta, "NRA")
        ' The asserted CopiaPDF and Procesados folders sit under the parent of the redirected
        ' install path, so both are created beforehand.
        Directory.CreateDirectory(Path.Combine(raiz, "Procesados", "Procesados"))
        Directory.CreateDirectory(Path.Combine(raiz, "CopiaPDF"))
        ' FV1 and FV2 share Nit 900 and FV3 has Nit 800, which checks that one message file is
        ' written per Nit.
        Dim pdfs = {CrearPdf("FV1", "(Factura de Venta No.: FV1), (Señores: ACME), (Nit: 900), (Email: a@acme.co),"),
                    CrearPdf("FV2", "(Factura de Venta No.: FV2), (Señores: ACME), (Nit: 900), (Email: a@acme.co),"),
                    CrearPdf("FV3", "(Factura de Venta No.: FV3), (Señores: Beta), (Nit: 800), (Email: b@beta.co),")}
        Dim instalacion = RutaPrincipal.RutaInstalacion
        RutaPrincipal.RutaInstalacion = Path.Combine(raiz, "Adaptador")
        Dim principal = Abrir("Envio Correo SybeNo")
        Try
            Dim correo = Ventanas.Forms.fEnviarPorCorreo
            ' Nothing picked: the error comes back instead of "0".
            Assert.NotEqual("0", correo.SybeNoNoEnviarCorreos())
            ' The files the open dialog would hand over.
            GetType(TelneVio.fEnviarPorCorreo).GetField("Archivos", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(correo, pdfs)
            ' All three PDFs are copied. The message for Nit 900 is named after its first invoice,
            ' FV1, and its @p10 line lists both invoice numbers, each led by a comma.
            principal.tspAceptar.PerformClick()
            Assert.Equal({"FV1.pdf", "FV2.pdf", "FV3.pdf"}, Directory.GetFiles(Path.Combine(raiz, "CopiaPDF")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray())
            Assert.Equal({"InIcIo", "@p00 FV1", "@p01 ACME", "@p02 900", "@email a@acme.co", "@p10 ,FV1,FV2", "FinDeDocumento"},
                         Lineas(Path.Combine(raiz, "Procesados", "Procesados", "FV1.txt")))
            Assert.Contains("@p10 ,FV3", Lineas(Path.Combine(raiz, "Procesados", "Procesados", "FV3.txt")))
        Finally
            ' The install path is shared by other tests, so it is put back before the window
            ' closes.
            RutaPrincipal.RutaInstalacion = instalacion
            Cerrar(principal)
        End Try
    End Sub

    <Fact>
    Public Sub T3_ImpresoraAutomatica_GuardaLaImpresoraYLosProcesosTS()
        Dim usuario = RutaPrincipal.RutaConfigORutaImpresoraUsuarioTS
        ' The timer-messages file is written as "0" before opening and is deleted afterwards.
        Dim espera = Ruta(RutaPrincipal.RutaConfigOTimerMensajes)
        RutaPrincipal.RutaConfigORutaImpresoraUsuarioTS = Path.Combine(carpeta, "ImpresoraTS.ini")
        File.WriteAllText(espera, "0")
        ' A process with setting 310 set to True is registered, and its name is expected among the
        ' lines written after the printer name.
        PruebasLibreria.CargarProceso("PruebaTelneVioTS", New Dictionary(Of Integer, String) From {{310, "True"}})
        Try
            ' Started without waiting for Aceptar: the default printer, then the TS processes.
            Dim principal = Abrir("Impresora Automatica")
            Dim datos = Lineas(RutaPrincipal.RutaConfigORutaImpresoraUsuarioTS)
            ' The first line holds the system's default printer as PrinterSettings reports it.
            Assert.Equal(New System.Drawing.Printing.PrinterSettings().PrinterName, datos(0))
            Assert.Contains("PruebaTelneVioTS", datos)
            Assert.True(principal.IsDisposed)

            ' The validation mode keeps the printer chosen in the list.
            principal = Abrir("Impresora Automatica Validacion")
            ' The list offers AlbeNiaPrueba only if the system knows that printer queue; T5 relies
            ' on the same queue.
            Ventanas.Forms.fImpresoraAutomatica.cbxImpresorasWindows.SelectedItem = "AlbeNiaPrueba"
            principal.tspAceptar.PerformClick()
            datos = Lineas(RutaPrincipal.RutaConfigORutaImpresoraUsuarioTS)
            Assert.Equal("AlbeNiaPrueba", datos(0))
            Assert.Contains("PruebaTelneVioTS", datos)
            Assert.True(principal.IsDisposed)
        Finally
            RutaPrincipal.RutaConfigORutaImpresoraUsuarioTS = usuario
            File.Delete(espera)
            ' principal is local to the Try block, so the default instance is closed here instead.
            Cerrar(Ventanas.Forms.fPrincipal)
        End Try
    End Sub

    <Fact>
    Public Sub T4_Lanbeto_EscribeLasFilasMarcadasEnElTextoDelLibro()
        ' Setting 30 is given the test folder, and the text output named after the workbook,
        ' enero.txt, is read from that folder.
        PruebasLibreria.CargarProceso("LANBETO FACTURA DE VENTA", New Dictionary(Of Integer, String) From {{30, carpeta}})
        Dim principal = Abrir("Lanbeto")
        ' Yes answers the print-or-e-mail question that Aceptar raises.
        Dim respuestas = Responder(DialogResult.Yes)
        Try
            Dim lanbeto = Ventanas.Forms.fLanbetoFactura
            lanbeto.txtRutaArchivo.Text = Path.Combine(carpeta, "enero.xlsx")
            lanbeto.cbxMes.SelectedItem = "ENERO"
            ' The workbook goes to OLE DB (ACE), which Mono does not have: no rows come back.
            Assert.Empty(CType(lanbeto.CargarDatosFactura(), List(Of String)))
            ' The rows btnBuscarArchivo_Click lays out from the sheet.
            lanbeto.dgvLanbeto.Columns.Add("a", "a")
            lanbeto.dgvLanbeto.Columns.Add("b", "b")
            ' The first column takes the check mark, and only rows marked True reach the file.
            lanbeto.dgvLanbeto.Rows.Add(True, "1001", "ACME")
            lanbeto.dgvLanbeto.Rows.Add(False, "1002", "Beta")
            lanbeto.dgvLanbeto.Rows.Add(True, "1003", "")
            principal.tspAceptar.PerformClick()
            Assert.Equal({"SI: Para Imprimir. NO: Para envíar por correo"}, respuestas)
            ' Each cell value is followed by "|", so the empty name leaves an empty field.
            Assert.Equal({"1001|ACME|", "1003||"}, Lineas(Path.Combine(carpeta, "enero.txt")))
        Finally
            Cerrar(principal)
        End Try
    End Sub

    <Fact>
    Public Sub T5_ImpresionDocumentos_GuardaLosTextosEImprimeLosPsEnCrudo()
        ' The settings file is named after the selected company plus ".ini".
        Dim empresa = Ruta(RutaPrincipal.RutaConfigOMensajesTelnevex & "TelnevexFactura.ini")
        Dim directorio = Ruta(RutaPrincipal.RutaConfigOMensajesTelnevexDirectorio)
        Dim ps = Path.Combine(carpeta, "A12_imp.ps")
        File.WriteAllText(ps, "%!PS" & vbLf & "showpage" & vbLf)
        File.WriteAllText(Path.Combine(carpeta, "A12_pdf.ps"), "%!PS")
        ' The loopback listener on port 9109 stands in for the printer, and the AlbeNiaPrueba
        ' queue is expected to deliver its raw job there.
        Dim escucha As New TcpListener(IPAddress.Loopback, 9109)
        escucha.Start()
        Dim principal = Abrir("Impresion Documentos")
        Dim avisos = Responder(DialogResult.OK)
        Try
            Dim impresion = Ventanas.Forms.fImpresionDocumentos
            impresion.cbxEmpresa.SelectedItem = "TelnevexFactura"
            ' Rows 1 and 3 feed the @bancos and @resolucion lines, and row 3's two cells are
            ' joined with "|".
            impresion.dgvTelnevex.Rows(1).Cells(1).Value = "Cuenta 123"
            impresion.dgvTelnevex.Rows(3).Cells(1).Value = "R-1"
            impresion.dgvTelnevex.Rows(3).Cells(2).Value = "2024"
            ' No file and no printer chosen.
            principal.tspAceptar.PerformClick()
            Assert.Equal({"Tiene que seleccionar al menos un archivo y una impresora"}, avisos)

            ' A worker thread accepts one connection and reads until the sender closes it, while
            ' the click runs on the UI thread.
            Dim recibido = Task.Run(Function()
                                        Using cliente = escucha.AcceptTcpClient(), memoria As New MemoryStream
                                            cliente.GetStream().CopyTo(memoria)
                                            Return memoria.ToArray()
                                        End Using
                                    End Function)
            impresion.listbArchivos.Items.Add(ps)
            impresion.cbxImpresora.SelectedItem = "AlbeNiaPrueba"
            principal.tspAceptar.PerformClick()
            ' The job must arrive within 30 seconds.
            Assert.True(recibido.Wait(TimeSpan.FromSeconds(30)), "CUPS did not deliver the job")
            ' Byte-for-byte equality shows that the PostScript was sent unchanged.
            Assert.Equal(Encoding.ASCII.GetBytes("%!PS" & vbLf & "showpage" & vbLf), recibido.Result)
            Assert.False(File.Exists(ps))
            ' The sibling A12_pdf.ps, which shares the A12 prefix, is removed as well.
            Assert.False(File.Exists(Path.Combine(carpeta, "A12_pdf.ps")))
            Assert.Equal({"@p45  ", "@bancos  Cuenta 123", "@observaciones  ", "@resolucion  R-1|2024"}, Lineas(empresa))
        Finally
            ' Stopping the listener releases port 9109.
            escucha.Stop()
            Cerrar(principal)
            File.Delete(empresa)
            File.Delete(directorio)
        End Try
    End Sub

    <Fact>
    Public Sub T6_QuasaDex_MuestraLaVisualizacionYAceptarCierra()
        Dim principal = Abrir("QuasaDex")
        Try
            ' pnlFormularios.Tag holds the form currently shown in the panel.
            Assert.IsType(Of TelneVio.fQuasaDexVisualizacion)(principal.pnlFormularios.Tag)
            principal.tspAceptar.PerformClick()
            Assert.True(principal.IsDisposed)
        Finally
            Cerrar(principal)
        End Try
    End Sub

    <Fact>
    Public Sub T8_BelriLioCheque_EscribeElTipoDeCheque()
        Dim archivo = Ruta(RutaPrincipal.RutaConfigOMensajeBelriLioCheque)
        Dim principal = Abrir("BelriLioCheque")
        Try
            Ventanas.Forms.fBelriLioCheque.rbtnPaguesePrimerB.Checked = True
            principal.tspAceptar.PerformClick()
            ' The second cheque option is written as "@p05 2".
            Assert.Equal({"@p05 2"}, Lineas(archivo))
            Assert.True(principal.IsDisposed)
        Finally
            Cerrar(principal)
            File.Delete(archivo)
        End Try
    End Sub

    <Fact>
    Public Sub T9_BelnenorAuditoria_SinActivacionSeCierra()
        ' This folder must be absent both before and after the wrong activation code is entered.
        Dim marca = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ZendaVelAlbeNia")
        Assert.False(Directory.Exists(marca))
        ' The timer starts before Abrir because the activation dialog is shown modally while Abrir
        ' runs. Each tick looks for that dialog and submits a wrong code.
        Dim reloj As New Timer With {.Interval = 100}
        AddHandler reloj.Tick, Sub()
                                   Dim seguro = Application.OpenForms.OfType(Of TelneVio.fAlbeNiaClienteSecure)().FirstOrDefault()
                                   If seguro IsNot Nothing AndAlso seguro.Modal Then
                                       seguro.txtCodActivacion.Text = "codigo-equivocado"
                                       seguro.btnAceptar.PerformClick()
                                   End If
                               End Sub
        reloj.Start()
        Dim principal = Abrir("Belnenor Auditoria")
        Try
            reloj.Stop()
            ' The dialog keeps the code that was typed into it.
            Assert.Equal("codigo-equivocado", Ventanas.Forms.fAlbeNiaClienteSecure.sCodActivacion)
            Dim cliente = CType(principal.pnlFormularios.Tag, TelneVio.fAlbeNiaCliente)
            ' Without activation, the client screen ends up closed or hidden.
            Assert.True(cliente.IsDisposed OrElse Not cliente.Visible)
            Assert.False(Directory.Exists(marca))
        Finally
            reloj.Dispose()
            Cerrar(principal)
        End Try
    End Sub

    Private Function PrepararCheques() As String
        Dim cheques = Path.Combine(carpeta, "Cheques.txt")
        ' Two cheque documents sit between InIcIo and FinDeDocumento. The other files name the
        ' cheque file and the choices offered in each combo box.
        File.WriteAllLines(cheques, {"InIcIo", "@p01 100", "FinDeDocumento", "InIcIo", "@p01 200", "FinDeDocumento"})
        File.WriteAllLines(Ruta(RutaPrincipal.RutaConfigOBTGArchivo), {cheques})
        File.WriteAllLines(Ruta(RutaPrincipal.RutaConfigOBTGFirmas), {"Firma 1", "Firma 2"})
        File.WriteAllLines(Ruta(RutaPrincipal.RutaConfigOBTGBancos), {"Banco 1"})
        File.WriteAllLines(Ruta(RutaPrincipal.RutaConfigOBTGRestricciones), {"Cruzado"})
        File.WriteAllLines(Ruta(RutaPrincipal.RutaConfigOBTGSucursales), {"Principal"})
        Return cheques
    End Function

    <Fact>
    Public Sub T10_MelneDorChequeMasivo_AsignaLosDatosACadaCheque()
        Dim cheques = PrepararCheques()
        Dim principal = Abrir("MelneDor Cheque Masivo")
        Try
            principal.tspAceptar.PerformClick()
            ' With no choices made, Aceptar only writes an error to the status bar, and the window
            ' stays open.
            Assert.StartsWith("Error: seleccione", principal.tssMensajeError.Text)
            Assert.False(principal.IsDisposed)

            Dim masivo = Ventanas.Forms.fMelneDorChequeMasivo
            masivo.cbxFirma.SelectedItem = "Firma 2"
            masivo.cbxBanco.SelectedIndex = 0
            masivo.cbxRestriccion.SelectedIndex = 0
            masivo.cbxSucursal.SelectedIndex = 0
            principal.tspAceptar.PerformClick()
            Dim datos = {"@firma Firma 2", "@banco Banco 1", "@restriccion Cruzado", "@sucursal Principal"}
            ' The four chosen values are inserted right after each InIcIo, before that document's
            ' own lines.
            Assert.Equal({"InIcIo"}.Concat(datos).Concat({"@p01 100", "FinDeDocumento", "InIcIo"}).Concat(datos).Concat({"@p01 200", "FinDeDocumento"}), Lineas(cheques))
            Assert.True(principal.IsDisposed)
        Finally
            Cerrar(principal)
        End Try
    End Sub

    <Fact>
    Public Sub T10_MelneDorChequeMasivo_CancelarEliminaLosCheques()
        Dim cheques = PrepararCheques()
        Dim principal = Abrir("MelneDor Cheque Masivo")
        Try
            principal.tspCancelar.PerformClick()
            ' Cancelar deletes the pending cheque file and closes the window.
            Assert.False(File.Exists(cheques))
            Assert.True(principal.IsDisposed)
        Finally
            Cerrar(principal)
        End Try
    End Sub

    <Fact>
    Public Sub T11_RalmeVio_EscribeNombreCedulaPlacaYPeso()
        Dim archivo = Ruta(RutaPrincipal.RutaConfigOMensajesRalmeVio)
        Dim principal = Abrir("RalmeVio")
        Try
            Assert.IsType(Of TelneVio.fRalmeVio)(principal.pnlFormularios.Tag)
            Dim ralmevio = Ventanas.Forms.fRalmeVio
            ralmevio.txtNombre.Text = "Ana Ruiz"
            ralmevio.txtCedula.Text = "52123456"
            ralmevio.txtPlaca.Text = "ABC123"
            ralmevio.txtPeso.Text = "1500"
            principal.tspAceptar.PerformClick()
            ' Each field is written as its tag, two spaces and the text.
            Assert.Equal({"@nombre  Ana Ruiz", "@cedula  52123456", "@placa  ABC123", "@peso  1500"}, Lineas(archivo))
            Assert.StartsWith("Proceso -RalmeVio- Finalizado con Exito...", principal.tssMensajeError.Text)
        Finally
            Cerrar(principal)
            File.Delete(archivo)
        End Try
    End Sub

    <Fact>
    Public Sub T7_BuscarPDF_BuscaPorNombreYRangoYAvisaLoQueFalta()
        Directory.CreateDirectory(Path.Combine(carpeta, "sub"))
        ' The PDF sits in a subfolder, so finding it by name "7" and by the range 1 to 30 shows
        ' that the search descends into subfolders.
        File.WriteAllText(Path.Combine(carpeta, "sub", "7.pdf"), "%PDF-1.4")
        Dim principal = Abrir("Buscar PDF")
        Dim avisos = Responder(DialogResult.OK)
        Try
            Dim buscar = Ventanas.Forms.fBuscarPDF
            buscar.carpetaBusqueda.Text = carpeta
            buscar.nombreABuscar.Text = ""
            buscar.buscarArchivo.PerformClick()
            buscar.nombreABuscar.Text = "8"
            buscar.buscarArchivo.PerformClick()
            ' Found: handed to the system's PDF viewer (Mono's shell-execute), so no notice.
            buscar.nombreABuscar.Text = "7"
            buscar.buscarArchivo.PerformClick()
            ' A non-numeric start, a start above the end, and a range with no files each raise one
            ' notice; the final search from 1 to 30 finds 7.pdf and raises none.
            buscar.RangoInicial.Text = "x"
            buscar.buscarRangos.PerformClick()
            buscar.RangoInicial.Text = "9"
            buscar.RangoFinal.Text = "8"
            buscar.buscarRangos.PerformClick()
            buscar.RangoInicial.Text = "20"
            buscar.RangoFinal.Text = "30"
            buscar.buscarRangos.PerformClick()
            buscar.RangoInicial.Text = "1"
            buscar.buscarRangos.PerformClick()
            ' Seven clicks give five notices, because the successful searches by name and by range
            ' add nothing.
            Assert.Equal({"No hay archivo a buscar.", "No existe el archivo.", "Rangos Incorrectos (Deben ser números).",
                          "El rango inicial no puede ser mayor al rango final.", "No hay archivos en el rango."}, avisos)
        Finally
            Cerrar(principal)
        End Try
    End Sub

End Class
