' Sets up a user printer file for printing documents and, on first run, imports PDFCreator
' registry settings. CrearRegistroPDFCreator imports the settings once and leaves a marker file so
' later runs skip the import. EjecutarImpresoraAutomatica then deletes the user printer file and
' rebuilds it: the first line is a printer name, followed by execution parameters. In automatic
' mode the current default printer is written at once and the main form is closed. In validation
' mode, chosen through the public flag before the form loads, the user picks a printer and
' EscribirImpresora writes the same file.
Imports System.IO
Imports System.Threading
Imports AlbeNia.Libreria

Public Class fImpresoraAutomatica
    Dim OperacionesComunesMensajes As New OperacionesComunesMensajes
    ''' <summary>
    ''' Shared line buffer for every file write in this form; each writer clears it first, so its
    ''' contents belong only to the current call.
    ''' </summary>
    Dim datosAEscribir As New ArrayList
    Dim CrearDirectorio As New CrearDirectorios
    Dim SeleccionarImpresora As New SeleccionarImpresora
    Dim EjecutarProceso As New EjecutarProcesos
    Dim LeerArchivos As New LeerArchivos
    Dim ConsultarProcesoNRA As New ConsultarProcesoNRA
    ''' <summary>
    ''' Must be set before the form is shown, since Load reads it to choose the interactive
    ''' validation path.
    ''' </summary>
    Public validacion As Boolean = False
    ''' <summary>
    ''' Win32 call that switches the Windows default printer by name through the ANSI entry point.
    ''' </summary>
    Public Declare Function SetDefaultPrinter Lib "winspool.drv" Alias "SetDefaultPrinterA" (ByVal pszPrinter As String) As Boolean
    ''' <summary>
    ''' Returns the collected error text, which is empty when every step succeeds.
    ''' </summary>
    Public Function EjecutarImpresoraAutomatica(ByVal validacionImpresion As Boolean) As Object
        Dim respuesta As String = ""
        Try
            respuesta &= " " & CrearRegistroPDFCreator()
            ' The printer file is removed up front, so in validation mode it stays absent until
            ' EscribirImpresora writes it again.
            MoverYEliminarArchivos.EliminarArchivo(RutaConfigORutaImpresoraUsuarioTS)
            Try
                Me.lblRutaUsuario.Text = "Ruta del usuario: " & RutaConfigORutaImpresoraUsuarioTS
                If Not Directory.Exists(Path.GetDirectoryName(RutaConfigORutaImpresoraUsuarioTS)) Then
                    ' Replaces, rather than appends to, any text from the PDFCreator step.
                    respuesta = CrearDirectorio.CrearDirectorio(Path.GetDirectoryName(RutaConfigORutaImpresoraUsuarioTS))
                End If
                ' The default wait is 25000 ms; a readable number in the timer file overrides it,
                ' and unparsable content leaves the default.
                Dim espera As Long = 25000
                Try
                    If File.Exists(RutaConfigOTimerMensajes) Then
                        espera = CInt(LeerArchivos.LeerArchivoString(RutaConfigOTimerMensajes))
                    End If
                Catch ex As Exception
                End Try
                ' The wait is skipped when running from the debug path.
                If Not Application.StartupPath.Contains(RutaDebug) Then
                    Thread.Sleep(CInt(espera))
                End If
                datosAEscribir.Clear()
                ' Validation mode only shows the current default printer and preselects it in the
                ' combo box; the automatic mode puts it first in the buffer.
                If validacionImpresion Then
                    lblMensajeImpresora.Text = SeleccionarImpresora.seleccionarImpresora() & " Es la impresora predeterminada, para imprimir documentos AlbeNia, si esta no es, por favor selecciónela"
                    ListarPestanaPanelWindows(cbxImpresorasWindows)
                    cbxImpresorasWindows.SelectedItem = SeleccionarImpresora.seleccionarImpresora()
                Else
                    datosAEscribir.Add(SeleccionarImpresora.seleccionarImpresora())
                End If
                datosAEscribir.AddRange(ConsultarProcesoNRA.CargarArchivoParametrosEjecucionProcesoTS())
                If Not validacionImpresion Then
                    OperacionesComunesMensajes.InsertarMensajes(RutaConfigORutaImpresoraUsuarioTS, datosAEscribir, True)
                End If
                ' When a forced-printer file exists, its content becomes the Windows default after
                ' the user file is prepared.
                If File.Exists(RutaConfigOImpresoraPredeterminar) Then
                    Dim impresoraPred As String = LeerArchivos.LeerArchivoString(RutaConfigOImpresoraPredeterminar)
                    SetDefaultPrinter(impresoraPred)
                End If
                If Not validacionImpresion Then
                    fPrincipal.Close()
                End If
            Catch ex As Exception
                ' Inner failures are returned as message plus stack trace; only failures outside
                ' this block raise a message box.
                respuesta = ex.Message & " / " & ex.StackTrace
            End Try
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return respuesta
    End Function
    Private Function CrearRegistroPDFCreator()
        Dim respuesta As String = ""
        Try
            If Not File.Exists(RutaConfigORegPDFCreatorCreador) Then
                Process.Start("cmd", "/c REGEDIT /S " & RutaConfigORegPDFCreator & "\PDFCreator.reg")
                datosAEscribir.Clear()
                datosAEscribir.Add("")
                OperacionesComunesMensajes.InsertarMensajes(RutaConfigORegPDFCreatorCreador, datosAEscribir, True)
            End If
            ' This second import runs only if the marker is still missing after the first block,
            ' meaning the first marker write did not produce the file.
            If Not File.Exists(RutaConfigORegPDFCreatorCreador) Then
                Process.Start("cmd", "/c REGEDIT /S " & RutaConfigORegPDFCreator & "\PDFCreatorTS.reg")
                datosAEscribir.Clear()
                datosAEscribir.Add("")
                OperacionesComunesMensajes.InsertarMensajes(RutaConfigORegPDFCreatorCreador, datosAEscribir, True)
            End If
        Catch ex As Exception
            respuesta &= ex.Message & " / " & ex.StackTrace
        End Try
        Return respuesta
    End Function
    Private Sub fImpresoraAutomatica_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If validacion Then
            EjecutarImpresoraAutomatica(True)
        End If
    End Sub
    Public Sub ListarPestanaPanelWindows(ByVal listadoImpresoras As ComboBox)
        listadoImpresoras.Items.Clear()
        Dim listadoArchivos As List(Of String) = SeleccionarImpresora.ListarPestanaPanelWindows()
        For Each archivo As String In listadoArchivos
            listadoImpresoras.Items.Add(archivo)
        Next
    End Sub
    Private Sub pbxImpresorasPanelControl_Click(sender As Object, e As EventArgs) Handles pbxImpresorasPanelControl.Click
        ListarPestanaPanelWindows(Me.cbxImpresorasWindows)
    End Sub
    ''' <summary>
    ''' Writes the combo box selection as the first line, followed by the same parameters as the
    ''' automatic path.
    ''' </summary>
    Public Sub EscribirImpresora()
        datosAEscribir.Clear()
        datosAEscribir.Add(Me.cbxImpresorasWindows.SelectedItem)
        datosAEscribir.AddRange(ConsultarProcesoNRA.CargarArchivoParametrosEjecucionProcesoTS())
        OperacionesComunesMensajes.InsertarMensajes(RutaConfigORutaImpresoraUsuarioTS, datosAEscribir, True)
    End Sub
End Class
