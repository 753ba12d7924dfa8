' Loads one of several process forms into a panel and lets the user run or cancel it from a
' toolbar. The process name comes from the first command-line argument, or else from the first
' item read from a configuration file. That name is kept in NombreProceso and chosen again by the
' Accept and Cancel handlers, so MostrarFormularioDesdeArchivo must run first. Accept calls the
' hosted form's write or print step and shows its returned text in the status strip through
' MostrarMensajes.
Imports AlbeNia.Libreria

Public Class fPrincipal
    ''' <summary>
    ''' Holds the last result text from a process call; it is not cleared between clicks.
    ''' </summary>
    Private Mensaje As String = ""
    Private NombreProceso As String = ""
    Public Sub MostrarFormularioDesdeArchivo(Ejecucion As Boolean, nombre As String)
        Dim mostrar As New MostrarFormulario

        If Ejecucion = False Then
            Dim archivo As New LeerArchivos
            ' The first item of the returned list is taken as the process name; an empty list
            ' makes datos(0) throw.
            Dim datos As ArrayList = archivo.LeerArchivo(RutaPrincipal.RutaConfigOSeleccionarOpcionParaFormulario, "")
            NombreProceso = datos(0)
        Else
            NombreProceso = nombre
        End If

        ' A name with no matching case shows no form, yet NombreProceso keeps it for the click
        ' handlers. A new process needs a case here and in the Accept handlers below.
        Select Case NombreProceso
            Case "MelneDor Cheque Masivo"
                mostrar.Mostrar(fMelneDorChequeMasivo, pnlFormularios)
            Case "Envio Correo SybeNo"
                mostrar.Mostrar(fEnviarPorCorreo, pnlFormularios)
            Case "Fechas"
                mostrar.Mostrar(fFechas, pnlFormularios)
            Case "Impresora Automatica"
                mostrar.Mostrar(fImpresoraAutomatica, pnlFormularios)
                ' Printing starts right after the form is shown, without waiting for Accept.
                fImpresoraAutomatica.EjecutarImpresoraAutomatica(False)
            Case "Impresora Automatica Validacion"
                ' The flag is set before showing, and nothing runs automatically; the printer is
                ' written later on Accept.
                fImpresoraAutomatica.validacion = True
                mostrar.Mostrar(fImpresoraAutomatica, pnlFormularios)
            Case "Lanbeto"
                mostrar.Mostrar(fLanbetoFactura, pnlFormularios)
            Case "Telnevex"
                mostrar.Mostrar(fTelnevexFactura, pnlFormularios)
            Case "QuasaDex"
                mostrar.Mostrar(fQuasaDexVisualizacion, pnlFormularios)
            Case "Buscar PDF"
                mostrar.Mostrar(fBuscarPDF, pnlFormularios)
            Case "BelriLioCheque"
                mostrar.Mostrar(fBelriLioCheque, pnlFormularios)
            Case "Telnevex Venezuela"
                mostrar.Mostrar(fTelnevexFacturaVenezuela, pnlFormularios)
            Case "Belnenor Auditoria"
                mostrar.Mostrar(fAlbeNiaCliente, pnlFormularios)
            Case "Impresion Documentos"
                mostrar.Mostrar(fImpresionDocumentos, pnlFormularios)
            Case "RalmeVio"
                mostrar.Mostrar(fRalmeVio, pnlFormularios)
        End Select
    End Sub

    Private Sub fPrincipalM_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Environment.GetCommandLineArgs().Length > 1 Then
            ' Only the text before the first comma names the process; "Fechas,x" and "Fechas" both
            ' give "Fechas", so the two branches below pass the same value.
            Dim arg1 As String() = Environment.GetCommandLineArgs()(1).Split(",")
            Dim nombreArchivoConfig As String = arg1(0)
            If Environment.GetCommandLineArgs()(1).Contains(",") Then
                MostrarFormularioDesdeArchivo(True, Environment.GetCommandLineArgs()(1).Split(",")(0))
            Else
                MostrarFormularioDesdeArchivo(True, Environment.GetCommandLineArgs()(1))
            End If
        Else
            MostrarFormularioDesdeArchivo(False, "")
        End If

        MostrarVersion()
    End Sub

    Private Sub MostrarVersion()
        Dim versionNRA As New ValidarVersionNRA
        tssVersion.Text = versionNRA.ValidarVersionNRA & " | " & RutaPrincipal.UsuarioActivo & " | " & "Procesos: 1 | " & System.Environment.MachineName & " | " & System.Environment.UserDomainName & "\" & System.Environment.UserName
    End Sub

    Public Sub MostrarMensajes(mensaje As String, tipoMensaje As String)
        ' Lets pending window messages be processed before the label changes. Not once the window
        ' is closed: under Mono, DoEvents would take the message that ends the program.
        If Not IsDisposed Then System.Windows.Forms.Application.DoEvents()
        ' Resets the background so an unknown type shows no colour; ForeColor is not reset, so it
        ' keeps its value from the previous call.
        tssMensajeError.BackColor = Color.Transparent
        Select Case tipoMensaje
            Case "Error"
                tssMensajeError.BackColor = Color.Red
                tssMensajeError.ForeColor = Color.White
            Case "OK"
                tssMensajeError.BackColor = Color.Green
                tssMensajeError.ForeColor = Color.White
            ' Both spellings are accepted because callers in this class pass "Warnning".
            Case "Warnning", "Warning"
                tssMensajeError.BackColor = Color.OrangeRed
                tssMensajeError.ForeColor = Color.White
            Case "Info"
                tssMensajeError.BackColor = Color.Blue
                tssMensajeError.ForeColor = Color.White
        End Select

        ' PadRight treats padlength as the total width, so only messages shorter than 100
        ' characters get padded. A 50-character message gives width 149 (99 spaces); a
        ' 120-character one gives width 79 and is left as is; 200 or more gives width 1, also
        ' unchanged.
        Dim padlength As Integer = 200
        If mensaje.Length < 200 Then
            padlength = padlength - mensaje.Length - 1
        Else
            padlength = 1
        End If

        tssMensajeError.Text = mensaje.PadRight(padlength, Chr(32))
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Branches that assign nothing, such as "Anular Facturas", keep the Mensaje from an
        ' earlier click. Branches that close the form still go on to the message display below.
        Select Case NombreProceso
            Case "MelneDor Cheque Masivo"
                Mensaje = fMelneDorChequeMasivo.AsignarDatosACheques
                ' Any result containing "Error" keeps the form open and shows it in red; otherwise
                ' the form closes.
                If Mensaje.Contains("Error") Then
                    MostrarMensajes(Mensaje, "Error")
                Else
                    Me.Close()
                End If
            Case "Anular Facturas"

            Case "Envio Correo SybeNo"
                Mensaje = fEnviarPorCorreo.SybeNoNoEnviarCorreos

            Case "Fechas"
                Mensaje = fFechas.EscribirFechas

            Case "Impresora Automatica Validacion"
                fImpresoraAutomatica.EscribirImpresora()
                Me.Close()

            Case "Lanbeto"
                Mensaje = fLanbetoFactura.EscribirDatos

            Case "Telnevex"
                Mensaje = fTelnevexFactura.imprimirArchivo

            Case "BelriLioCheque"

                Mensaje = fBelriLioCheque.EscribirDatos

            Case "Belnenor Auditoria"
                Me.Close()

            Case "QuasaDex"
                Me.Close()

            Case "Buscar PDF"

                Me.Close()

            Case "Telnevex Venezuela"

                Mensaje = fTelnevexFacturaVenezuela.imprimirArchivo

            Case "Impresion Documentos"
                Mensaje = fImpresionDocumentos.imprimirArchivo

            Case "RalmeVio"
                Mensaje = fRalmeVio.EscribirArchivo
        End Select
        ' An empty result counts as success. Both success and returned text are shown in the
        ' orange-red warning style.
        If Mensaje = "" Then
            MostrarMensajes("Proceso -" & NombreProceso & "- Finalizado con Exito...", "Warnning")
        Else
            MostrarMensajes(Mensaje, "Warnning")
        End If

    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' For the cheque process, the cheques are removed before closing; every other process just
        ' closes.
        Select Case NombreProceso
            Case "MelneDor Cheque Masivo"
                fMelneDorChequeMasivo.EliminarCheques()
                Me.Close()
            Case Else
                Me.Close()
        End Select
    End Sub

    Private Sub tspCancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tspCancelar.Click
        Select Case NombreProceso
            Case "MelneDor Cheque Masivo"
                fMelneDorChequeMasivo.EliminarCheques()
                Me.Close()
            Case Else
                Me.Close()
        End Select
    End Sub

    Private Sub tspAceptar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tspAceptar.Click
        ' Follows the same branches as btnAceptar_Click, so a change to one needs the same change
        ' in the other.
        Select Case NombreProceso
            Case "MelneDor Cheque Masivo"
                Mensaje = fMelneDorChequeMasivo.AsignarDatosACheques
                If Mensaje.Contains("Error") Then
                    MostrarMensajes(Mensaje, "Error")
                Else
                    Me.Close()
                End If
            Case "Anular Facturas"

            Case "Envio Correo SybeNo"
                Mensaje = fEnviarPorCorreo.SybeNoNoEnviarCorreos

            Case "Fechas"
                Mensaje = fFechas.EscribirFechas

            Case "Impresora Automatica Validacion"
                fImpresoraAutomatica.EscribirImpresora()
                Me.Close()

            Case "Lanbeto"
                Mensaje = fLanbetoFactura.EscribirDatos

            Case "Telnevex"
                Mensaje = fTelnevexFactura.imprimirArchivo

            Case "QuasaDex"
                Me.Close()

            Case "Buscar PDF"

                Me.Close()

            Case "BelriLioCheque"

                Mensaje = fBelriLioCheque.EscribirDatos

            Case "Belnenor Auditoria"
                Me.Close()

            Case "Telnevex Venezuela"

                Mensaje = fTelnevexFacturaVenezuela.imprimirArchivo

            Case "Impresion Documentos"
                Mensaje = fImpresionDocumentos.imprimirArchivo

            Case "RalmeVio"
                Mensaje = fRalmeVio.EscribirArchivo
        End Select
        ' Whatever text the process returned is shown as is; only an empty string produces the
        ' success message with the process name.
        If Mensaje = "" Then
            MostrarMensajes("Proceso -" & NombreProceso & "- Finalizado con Exito...", "Warnning")
        Else
            MostrarMensajes(Mensaje, "Warnning")
        End If
    End Sub

End Class
