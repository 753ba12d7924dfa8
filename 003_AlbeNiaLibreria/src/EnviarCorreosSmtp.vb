' Builds and sends one email through SmtpClient from a list of parameters read by position, then
' writes a trace of the run to a text log. EnviarCorreo reads the sender, recipients, subject,
' body, attachment paths, server settings and flags by index. It can wrap the body in an HTML view
' with embedded images, picks credentials from the send-type string, and sends either
' synchronously or asynchronously. The trace is collected in an ArrayList and written only when
' the outer Try completes. An exception reaching the outer Catch is reported through
' ProcesarEventos and a separate error log instead.
Imports System.Data.Common
Imports System.Net.Mail
Imports System.Net
Imports System.Diagnostics.Eventing
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window


Public Class EnviarCorreosSmtp

    ''' <summary>
    ''' Kept per instance and used only in the outer Catch to report failures.
    ''' </summary>
    Private ReadOnly Eventos As New ProcesarEventos

    ''' <summary>
    ''' tipoEnvio selects both the credential scheme and sync or async sending. A LogoEmpresa that
    ''' is empty or "." gives a plain body. Any other value is taken as the file name of an image in
    ''' the body template's folder.
    ''' </summary>
    Public Function EnviarCorreo(ByVal parametrosCorreo As IList, ByVal tipoEnvio As String, Optional ByVal LogoEmpresa As String = "") As String
        ' Returned value: "0" after a send, "Sin Adjuntos." when the send is skipped, or the
        ' message of an exception raised inside the inner Try. Errors caught by the outer Catch
        ' leave it unchanged.
        Dim agotime As String = "0"
        Try

            ' Times the whole method, from before the message is built until after the send or its
            ' failure.
            Dim stopwatch2 = Stopwatch.StartNew()

            Dim listRegistrosmtp As New ArrayList
            listRegistrosmtp.Add("___________________________________________________________")
            listRegistrosmtp.Add("Mensaje Correo:" + DateTime.Now.ToString("yyyy-MM-dd") + " " + DateTime.Now.ToString("HH:mm:ss") + " " & DateTime.Now.Millisecond)

            Dim Correo As New MailMessage()

            ' Item 3 is the sender display name; when it is blank, only the address in item 1 is
            ' used.
            If parametrosCorreo.Item(3).trim <> "" Then
                Correo.From = New MailAddress(parametrosCorreo.Item(1), parametrosCorreo.Item(3))
            Else
                Correo.From = New MailAddress(parametrosCorreo.Item(1))
            End If

            listRegistrosmtp.Add(parametrosCorreo.Item(1))

            '#Destino Corregido
            Dim datosSplit As String()
            ' Item 17 holds recipients separated by "|". Each is trimmed, blank ones are skipped,
            ' and the rest are joined with a leading comma that the Substring then removes. If no
            ' entry is non-blank, the string is empty, Substring throws, and control goes to the
            ' outer Catch.
            datosSplit = parametrosCorreo.Item(17).ToString.Split("|")
            Dim CorreoDestino As String = ""
            For i As Integer = 0 To datosSplit.Length() - 1
                If datosSplit(i).Trim <> "" Then
                    '#Se usa para validar que no vaya un correo vacio en La condicion
                    CorreoDestino = CorreoDestino & "," & datosSplit(i).Trim
                End If
            Next
            ' '\removemos la primera , '\
            CorreoDestino = CorreoDestino.Substring(1, CorreoDestino.Length - 1)
            CorreoDestino = CorreoDestino.Replace(";", ",")
            '\Fin Destino

            Correo.To.Add(CorreoDestino)

            listRegistrosmtp.Add(CorreoDestino)

            ' Configuration item 281, when non-empty, is added as a blind copy; it is logged
            ' either way.
            If DatosConfiguracion.Item(281) <> "" Then
                Correo.Bcc.Add(DatosConfiguracion.Item(281))
            End If
            listRegistrosmtp.Add(DatosConfiguracion.Item(281))

            Correo.Subject = parametrosCorreo.Item(10)
            Dim avHtml As AlternateView
            If LogoEmpresa <> "" Then
                If LogoEmpresa <> "." Then
                    avHtml = AlternateView.CreateAlternateViewFromString(parametrosCorreo.Item(12), System.Text.Encoding.UTF8, "text/html")
                    Dim logoMostrarInstrucciones(4) As String
                    logoMostrarInstrucciones = DatosConfiguracion.Item(352).ToString.Split(vbLf)

                    ' Images come from the body template's folder, found by removing
                    ' "CuerpoCorreo.html" from its path. Each ContentId is the name the HTML body
                    ' has to use in a cid: reference, and every resource is declared as image/jpeg
                    ' regardless of extension.
                    Dim Logo1 As New LinkedResource(RutaPrincipal.RutaConfigOBodyEmail.Replace("CuerpoCorreo.html", "") & LogoEmpresa, "image/jpeg")
                    Logo1.ContentId = "LogoEmpresa.png"

                    Dim Logo2 As New LinkedResource(RutaPrincipal.RutaConfigOBodyEmail.Replace("CuerpoCorreo.html", "") & "Reciclar.png", "image/jpeg")
                    Logo2.ContentId = "Reciclar.png"

                    Dim Logo3 As New LinkedResource(RutaPrincipal.RutaConfigOBodyEmail.Replace("CuerpoCorreo.html", "") & "LogoSendEmail.png", "image/jpeg")
                    Logo3.ContentId = "LogoSendEmail.png"

                    avHtml.LinkedResources.Add(Logo1)
                    avHtml.LinkedResources.Add(Logo2)
                    avHtml.LinkedResources.Add(Logo3)

                    If logoMostrarInstrucciones(0).Trim <> "" Then
                        Dim Logo4 As New LinkedResource(RutaPrincipal.RutaConfigOBodyEmail.Replace("CuerpoCorreo.html", "") & "LogoAcuse.png", "image/jpeg")
                        Logo4.ContentId = "LogoAcuse.png"
                        avHtml.LinkedResources.Add(Logo4)
                    End If

                    If logoMostrarInstrucciones(1).Trim <> "" Then
                        Dim Logo5 As New LinkedResource(RutaPrincipal.RutaConfigOBodyEmail.Replace("CuerpoCorreo.html", "") & "LogoAceptar.png", "image/jpeg")
                        Logo5.ContentId = "LogoAceptar.png"
                        avHtml.LinkedResources.Add(Logo5)
                    End If

                    If logoMostrarInstrucciones(2).Trim <> "" Then
                        Dim Logo6 As New LinkedResource(RutaPrincipal.RutaConfigOBodyEmail.Replace("CuerpoCorreo.html", "") & "LogoRechazar.png", "image/jpeg")
                        Logo6.ContentId = "LogoRechazar.png"
                        avHtml.LinkedResources.Add(Logo6)
                    End If

                    If logoMostrarInstrucciones(3).Trim <> "" Then
                        Dim Logo7 As New LinkedResource(RutaPrincipal.RutaConfigOBodyEmail.Replace("CuerpoCorreo.html", "") & "LogoPagar.png", "image/jpeg")
                        Logo7.ContentId = "LogoPagar.png"
                        avHtml.LinkedResources.Add(Logo7)
                    End If
                    Correo.AlternateViews.Add(avHtml)
                Else
                    Correo.Body = parametrosCorreo.Item(12)
                End If
            Else
                Correo.Body = parametrosCorreo.Item(12)
            End If
            ' Decides whether the mail is sent at all: it becomes True once at least one listed
            ' attachment file exists.
            Dim addadj As Boolean = False
            ' Item 16 holds comma-separated paths. Spaces are removed before the existence check
            ' and the attach, while the log keeps the path as given. Missing files are skipped
            ' without a log line.
            Dim PathsAdjuntos As String() = parametrosCorreo.Item(16).split(",")

            For Each vPathAdjunto As String In PathsAdjuntos
                If vPathAdjunto.Trim <> "" Then
                    If System.IO.File.Exists(vPathAdjunto.ToString.Replace(" ", "")) Then
                        Dim adjunto As Net.Mail.Attachment
                        adjunto = New Net.Mail.Attachment(vPathAdjunto.ToString.Replace(" ", ""))
                        Correo.Attachments.Add(adjunto)
                        listRegistrosmtp.Add("Adjunto: " + vPathAdjunto.ToString)
                        addadj = True
                    End If
                End If
            Next

            Correo.IsBodyHtml = True

            ' When item 8, which also sets EnableSsl, is False, the send goes ahead even without
            ' attachments.
            If parametrosCorreo.Item(8) = False Then
                addadj = True
            End If

            If parametrosCorreo.Item(20) Then
                Correo.Priority = MailPriority.High
            End If

            ' Every branch of the Select below sets Credentials, so default credentials stay off
            ' (Mono's SmtpClient refuses to turn them on).
            Dim smtpClient As New SmtpClient With {
                .EnableSsl = parametrosCorreo.Item(8),
                .Port = parametrosCorreo.Item(7),
                .UseDefaultCredentials = False,
                .DeliveryMethod = SmtpDeliveryMethod.Network,
                .Host = parametrosCorreo.Item(6)
            }

            ' The subject doubles as the user token handed to SendAsync.
            Dim IdAuditoria As String = parametrosCorreo.Item(10)

            ' Plain SMTP types log in with the sender address from item 1, and "SMTP EX" uses item
            ' 4; both take item 2 as the password. The SES and SendGrid types expect item 2 as
            ' "user,secret" and use its first two comma-separated parts, trimmed. Without a comma,
            ' the (1) index throws into the outer Catch before anything is sent.
            Select Case tipoEnvio
                Case "SMTP", "SMTP SYNC", "SMTP ASYNC"
                    smtpClient.Credentials = New NetworkCredential(parametrosCorreo.Item(1).ToString, parametrosCorreo.Item(2).ToString) '#Original NO tocar
                Case "SMTP EX"
                    smtpClient.Credentials = New NetworkCredential(parametrosCorreo.Item(4).ToString, parametrosCorreo.Item(2).ToString)
                Case "AWS - SES SMTP" '#AWS
                    smtpClient.Credentials = New NetworkCredential(parametrosCorreo.Item(2).ToString.Split(",")(0).Trim, parametrosCorreo.Item(2).ToString.Split(",")(1).Trim)
                Case "SMTP - SendGrid" '#SendGrid
                    smtpClient.Credentials = New NetworkCredential(parametrosCorreo.Item(2).ToString.Split(",")(0).Trim, parametrosCorreo.Item(2).ToString.Split(",")(1).Trim)
                Case Else
                    smtpClient.Credentials = New NetworkCredential(parametrosCorreo.Item(1).ToString, parametrosCorreo.Item(2).ToString)
            End Select


            Try
                ' Set process-wide on ServicePointManager; the callback accepts a server
                ' certificate only when there are no SSL policy errors.
                ServicePointManager.ServerCertificateValidationCallback = Function(s, certificate, chain, sslPolicyErrors) sslPolicyErrors = Net.Security.SslPolicyErrors.None

                listRegistrosmtp.add("Inicia Envío:" + DateTime.Now.ToString("yyyy-MM-dd") & " " & DateTime.Now.ToString("HH:mm:ss") & " " & DateTime.Now.Millisecond)

                ' "SMTP ASYNC" starts the send and blocks this thread for 12 seconds before
                ' logging the end. Errors in the background send arrive through the SendCompleted
                ' event, which is not handled here. Other types send synchronously, so their
                ' failures reach the Catch below.
                If (addadj) Then
                    Select Case tipoEnvio
                        Case "SMTP ASYNC"
                            smtpClient.SendAsync(Correo, IdAuditoria)
                            System.Threading.Thread.Sleep(12000) '#12 Segundos
                        Case Else
                            smtpClient.Send(Correo)
                    End Select

                Else
                    agotime = "Sin Adjuntos."
                End If
                listRegistrosmtp.add("Fin Envío:" + DateTime.Now.ToString("yyyy-MM-dd") & " " & DateTime.Now.ToString("HH:mm:ss") & " " & DateTime.Now.Millisecond)
                listRegistrosmtp.Add("___________________________________________________________")

                ' Item 21 set to True deletes the listed attachment files; this runs only if
                ' nothing above in this Try threw.
                If parametrosCorreo.Item(21) = True Then
                    For Each vPathAdjunto As String In PathsAdjuntos
                        If vPathAdjunto.Trim <> "" Then
                            If System.IO.File.Exists(vPathAdjunto.ToString.Replace(" ", "")) Then
                                System.IO.File.Delete(vPathAdjunto)
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                ' A send failure is logged and becomes the return value, and the method still goes
                ' on to write the normal log.
                listRegistrosmtp.add(ex.Message & " - " + DateTime.Now.ToString("yyyy-MM-dd") & " " & DateTime.Now.ToString("HH:mm:ss") & " " & DateTime.Now.Millisecond)
                listRegistrosmtp.Add("___________________________________________________________")
                agotime = ex.Message
            End Try
            stopwatch2.Stop()
            ' "/" here is floating division, so 1534 ms is logged as 1.534 seconds.
            listRegistrosmtp.Add("Duración EnviarCorreo: " & stopwatch2.ElapsedMilliseconds / 1000 & " segundos")
            listRegistrosmtp.Add("___________________________________________________________")

            ' The log path joins configuration item 31 as folder, "\_", item 0 and
            ' "_LogCorreo.txt", and the whole trace of this call is written in one go.
            EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacionA(DatosConfiguracion.Item(31) & "\_" & DatosConfiguracion.Item(0) & "_LogCorreo.txt", listRegistrosmtp)


        Catch ex As Exception ' Atrapa CUALQUIER error que ocurra INCLUIDOS algunos llamados a Variables de ambiente
            ' Failures outside the send, such as a bad index or a missing configuration item,
            ' discard the trace built so far. They are reported as an error event and written with
            ' their stack trace to the _LogErrorCorreo.txt file.
            Eventos.ProcesarEventos(EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace,     '#exceptionPilaTexto
                       "", "", "", "", "", "")

            Dim listRegistroconsolidado As New ArrayList
            listRegistroconsolidado.Add(ex.Message)
            listRegistroconsolidado.Add(ex.StackTrace)
            EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacionA(DatosConfiguracion.Item(31) & "\_" & DatosConfiguracion.Item(0) & "_LogErrorCorreo.txt", listRegistroconsolidado)
        End Try


        Return agotime
    End Function

End Class
