''' <summary>
''' Sends the notification emails for a batch of documents, one per entry in the file-index list,
''' and collects a notification record for each send. For each document the mail type picks a
''' pipe-delimited provider setting from configuration, and OrdenarParametrosEnvio builds the send
''' parameters. A configured condition may then block the send, and EnviarCorreo delivers through
''' EnviarCorreosSmtp and logs the result. The loop stores the company logo in a field before
''' EnviarCorreo reads it. The notification list lives on the instance, so records pile up across
''' calls on the same object.
''' </summary>
Public Class EnviarCorreos
    Private ReadOnly Eventos As New ProcesarEventos
    Private datosNotificacionCorreo As New ArrayList
    Private LogoEmpresa As String = ""

    'indicesParaNombreArchivo,datosCorreosC,datosParaProcesamiento,0,enviarnota,datosFaturaElectronica
    Public Function EnviarPorCorreo(ByVal indicesParaNombreArchivo As ArrayList, ByVal datosCorreosC As ArrayList, ByVal datosParaProcesamiento As ArrayList, ByVal tipoEnvio As Integer, ByVal sinAdjunto As Boolean, ByVal datosFaturaElectronica As ArrayList)

        Try
            Dim tipoEnvioTemp As Integer = tipoEnvio

            For i As Integer = 0 To indicesParaNombreArchivo.Count - 1 Step 1
                ' When electronic-invoice data is present, each document starts from the caller's
                ' mail type and switches to type 8 when its entry holds "@ctc   " or "@fecufe".
                ' That list must be at least as long as the index list.
                If (Not datosFaturaElectronica.Count - 1 < 0) Then
                    tipoEnvio = tipoEnvioTemp
                    If datosFaturaElectronica(i).ToString.Contains("@ctc   ") OrElse datosFaturaElectronica(i).ToString().Contains("@fecufe") Then
                        tipoEnvio = 8
                    End If
                Else
                    tipoEnvio = tipoEnvioTemp
                End If

                Dim parametroCorreoC As String = SeleccionarParametrosCorreo(tipoEnvio)
                ' The mail type also selects which list of destination strings to use; item i of
                ' that list belongs to document i.
                Dim parametroCorreosDestino As ArrayList = CType(datosCorreosC.Item(tipoEnvio), ArrayList)
                Dim parametroCorreoFinal As New List(Of String)

                Dim datosEmail() As String = Split(parametroCorreoC, "|")



                ' The provider setting needs at least 16 fields. Fewer throw, and the outer catch
                ' then ends the whole batch, not just this document.
                LogoEmpresa = datosEmail(15).Trim()

                If (datosEmail.Length - 1 >= 1) Then
                    If Not datosEmail(0) = "" Then


                        parametroCorreoFinal.Clear()

                        ' Destination strings are split on "|-|". Field 0 holds the addresses and
                        ' field 4 is compared by ValidarEnvioDeCorreo.
                        Dim datosProcesamiento() As String = Split(parametroCorreosDestino.Item(i), "|-|")
                        Dim ordenarParametro As New OrdenarParametrosEnvio

                        parametroCorreoFinal = ordenarParametro.OrdenarParametrosParaEnvio(parametroCorreosDestino.Item(i).ToString(), indicesParaNombreArchivo.Item(i).ToString(), datosEmail, datosParaProcesamiento.Item(i).ToString(), tipoEnvio, sinAdjunto)

                        If datosProcesamiento(0).ToString.Contains("@") Then

                            'Validar Envio De Correo
                            If Not tipoEnvio = 8 Then
                                ' Type 8 skips the configured condition. For other types, a match
                                ' blanks the addresses so the check below skips sending.
                                datosProcesamiento = CType(ValidarEnvioDeCorreo(parametroCorreoFinal, datosProcesamiento), String())
                            End If

                            If datosProcesamiento(0).ToString().Contains("@") Then

                                ' Field 0 of the provider setting names the transport, and the
                                ' SMTP-style names all go through EnviarCorreo.
                                Select Case datosEmail(0)
                                    Case "SMTP"
                                        EnviarCorreo(parametroCorreoFinal)
                                    Case "SMTP EX"
                                        EnviarCorreo(parametroCorreoFinal)
                                    Case "AWS - SES"

                                    Case "AWS - SES SMTP"
                                        EnviarCorreo(parametroCorreoFinal)
                                    Case "SMTP - SendGrid"
                                        EnviarCorreo(parametroCorreoFinal)
                                End Select

                            End If
                        Else
                            ' A destination without "@" is logged as having no email, and no
                            ' notification record is added.
                            Dim estadoCorreo As String = "Sin Correo."
                            Eventos.ProcesarEventos(RutaPrincipal.EventoCorreo, parametroCorreoFinal(16), parametroCorreoFinal(18), parametroCorreoFinal(19), estadoCorreo, "", parametroCorreoFinal(17), "", "", "", "", "")
                        End If
                    End If
                End If
            Next

        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try


        Return datosNotificacionCorreo
    End Function

    Public Function EnviarCorreo(ByVal parametrosCorreo As List(Of String))

        Dim enviarCorreoSmtp As New EnviarCorreosSmtp
        Dim estadoCorreo As String = enviarCorreoSmtp.EnviarCorreo(parametrosCorreo, parametrosCorreo(0), LogoEmpresa)

        ' A "0" status means success and is logged as an empty status.
        If estadoCorreo = "0" Then
            estadoCorreo = ""
        End If
        Eventos.ProcesarEventos(RutaPrincipal.EventoCorreo, parametrosCorreo(16), parametrosCorreo(18), parametrosCorreo(19), estadoCorreo, "", parametrosCorreo(17), "", "", "", "", "")

        ' A notification record is kept only when entry 56 has at least two pipe-separated fields.
        ' The record holds the file name without extension, the status twice, the full path from
        ' item 16, and item 17.
        If Not RutaPrincipal.DatosConfiguracion(56).ToString.Split("|").Length - 1 < 1 Then
            datosNotificacionCorreo.Add(System.IO.Path.GetFileNameWithoutExtension(parametrosCorreo(16)) & "|" & estadoCorreo & "|" & estadoCorreo & "|" & parametrosCorreo(16) & "|" & parametrosCorreo(17))
        End If
        Return estadoCorreo

    End Function

    ''' <summary>
    ''' Maps mail types 0 to 8 to their configuration entries; for example, type 8 reads entry 309.
    ''' Any other value yields an empty string, which has too few fields for the caller.
    ''' </summary>
    Private Function SeleccionarParametrosCorreo(ByVal posicion As Integer)
        Dim parametroCorreoSeleccionado As String = ""

        Select Case posicion
            Case 0
                parametroCorreoSeleccionado = RutaPrincipal.DatosConfiguracion(13)
            Case 1
                parametroCorreoSeleccionado = RutaPrincipal.DatosConfiguracion(56)
            Case 2
                parametroCorreoSeleccionado = RutaPrincipal.DatosConfiguracion(57)
            Case 3
                parametroCorreoSeleccionado = RutaPrincipal.DatosConfiguracion(58)
            Case 4
                parametroCorreoSeleccionado = RutaPrincipal.DatosConfiguracion(286)
            Case 5
                parametroCorreoSeleccionado = RutaPrincipal.DatosConfiguracion(287)
            Case 6
                parametroCorreoSeleccionado = RutaPrincipal.DatosConfiguracion(288)
            Case 7
                parametroCorreoSeleccionado = RutaPrincipal.DatosConfiguracion(289)
            Case 8
                parametroCorreoSeleccionado = RutaPrincipal.DatosConfiguracion(309)
        End Select

        Return parametroCorreoSeleccionado
    End Function

    Private Function ValidarEnvioDeCorreo(ByVal parametrosCorreo As List(Of String), datosCorreos() As String)
        ' Entry 269 is read as "name=value". When field 4 of the destination equals the value
        ' after trimming, field 0 is blanked and the skip is logged. An entry without "=" throws,
        ' and the caller's handler catches it.
        If RutaPrincipal.DatosConfiguracion(269) <> "" Then
            Dim valor As String = Split(RutaPrincipal.DatosConfiguracion(269), "=")(1)

            If datosCorreos(4).Trim() = valor.Trim() Then
                datosCorreos(0) = ""
                Eventos.ProcesarEventos(RutaPrincipal.EventoCorreo, parametrosCorreo(16), parametrosCorreo(18), parametrosCorreo(19), "No enviado por condicional", RutaPrincipal.DatosConfiguracion(269), parametrosCorreo(17), "", "", "", "", "")
            End If
        End If

        ' The same array is changed in place and returned.
        Return datosCorreos
    End Function
End Class
