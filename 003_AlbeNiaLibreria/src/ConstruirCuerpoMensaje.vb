''' <summary>
''' Builds an email body either as plain text or from an HTML template file whose path follows the
''' "Ruta-" marker in the message. Both ways split the pipe-delimited mail data into fields and
''' place them into numbered placeholders. The HTML way also fills title lines from configuration
''' and swaps several query-string values for encrypted ones. Errors are logged through
''' ProcesarEventos and the original message is returned unchanged.
''' </summary>
Public Class ConstruirCuerpoMensaje
    Private ReadOnly Eventos As New ProcesarEventos

    Public Function ConstruirBodyEmail(ByVal mensaje As String, ByVal datosCorreos As String)
        If mensaje.Contains("Ruta-") Then
            Return MensajeHTML(mensaje, datosCorreos)
        Else
            Return MensajeSoloTexto(mensaje, datosCorreos)
        End If
    End Function

    ''' <summary>
    ''' Returns the split fields with no padding, so the count equals the number of pipe-separated
    ''' values.
    ''' </summary>
    Private Function OrgamizarParametros(ByVal datosCorreos As String)
        Dim parametros() As String = Split(datosCorreos, "|")

        Dim list As New ArrayList

        For i As Integer = 0 To parametros.Length - 1
            list.Add(parametros(i))
        Next

        Return list
    End Function

    Private Function MensajeSoloTexto(ByVal mensaje As String, ByVal datosCorreos As String)
        Try
            Dim list As ArrayList = OrgamizarParametros(datosCorreos)

            ' A blank second field removes the "Error:" label from the template. The lookups of
            ' items 1 to 24 need at least 25 fields; fewer throw and fall to the catch, which
            ' returns the template unformatted.
            If list.Item(1).ToString().Trim() = "" Then
                mensaje = mensaje.Replace("Error:", "")
            End If

            Return String.Format(mensaje, list.Item(0), list.Item(1), list.Item(2), list.Item(3), list.Item(4), list.Item(5), list.Item(6), list.Item(7), list.Item(8), list.Item(9), list.Item(10), list.Item(11),
                                                     list.Item(12), list.Item(13), list.Item(14), list.Item(15), list.Item(16), list.Item(17), list.Item(18), list.Item(19), list.Item(20), list.Item(21), list.Item(22), list.Item(23), list.Item(24))

        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
            Return mensaje
        End Try
    End Function

    Private Function MensajeHTML(ByVal mensaje As String, ByVal datosCorreos As String)
        Dim Abrir As New LeerArchivos()
        Dim datosConfiguracionEmail As String


        Try

            ' The path is the message with "Ruta-" removed and then trimmed. If that file is
            ' missing, the event is logged and the message itself is returned.
            If System.IO.File.Exists(mensaje.Replace("Ruta-", "").Trim()) Then

                If mensaje.Contains("Ruta-") Then
                    datosConfiguracionEmail = Abrir.LeerArchivoStringE(mensaje.Replace("Ruta-", "").Trim())
                Else
                    datosConfiguracionEmail = Abrir.LeerArchivoStringE(RutaPrincipal.RutaConfigOBodyEmail)
                End If

                'leer archivo properties
                Dim textList As ArrayList = Abrir.LeerArchivo(RutaPrincipal.RutaConfigONRAEmail, "")
                Dim titulo(4) As String
                ' Each line of configuration entry 352 fills placeholder {i+7}, so three lines
                ' fill {7}, {8} and {9}. This runs before the field loop, so a field with the same
                ' index finds its placeholder already used.
                titulo = RutaPrincipal.DatosConfiguracion(352).ToString.Split(vbLf)

                For i As Integer = 0 To titulo.Length - 1
                    datosConfiguracionEmail = datosConfiguracionEmail.Replace("{" & (i + 7) & "}", titulo(i))
                Next

                ' All double quotes are stripped from the template after the titles are placed.
                datosConfiguracionEmail = datosConfiguracionEmail.Replace("""", "")

                Dim Numerodoc As String = ""

                Dim list As ArrayList = OrgamizarParametros(datosCorreos)

                For i As Integer = 0 To list.Count - 1

                    ' Field 4 is reformatted with DarFormatoValor before it is inserted. Field 3
                    ' is kept, trimmed, as the document number for the encryption step below.
                    If i = 4 Then
                        list.Item(i) = FormatearValoresAEstandarDIAN.DarFormatoValor(".", ",", list.Item(i), False, False)
                    End If

                    datosConfiguracionEmail = datosConfiguracionEmail.Replace("{" & i & "}", list.Item(i))

                    If i = 3 Then
                        Numerodoc = list.Item(i).trim()
                    End If

                Next

                ' Runs after the loop because it needs field 3 and because the placeholder now
                ' holds the raw number. The link then gets the encrypted, hyphen-free number.
                datosConfiguracionEmail = datosConfiguracionEmail.Replace("numeroDocumento=" & Numerodoc, "numeroDocumento=" & EncriptarSHA256.Encrypt(Numerodoc.Replace("-", ""), "<clave-cifrado>"))

                ''agrega en texto de respuestas encriptadas de estado de pago
                datosConfiguracionEmail = datosConfiguracionEmail.Replace("estadoFactura=1", "estadoFactura=" & EncriptarSHA256.Encrypt("1", "<clave-cifrado>"))
                datosConfiguracionEmail = datosConfiguracionEmail.Replace("estadoFactura=2", "estadoFactura=" & EncriptarSHA256.Encrypt("2", "<clave-cifrado>"))

                Dim usuarios As New ArrayList

                ' Each line of the properties file is read as name=value pairs joined by "&".
                ' Every value is encrypted and the pairs are joined again. A pair without "="
                ' makes the index 1 lookup throw, which sends control to the catch.
                For i As Integer = 0 To textList.Count - 1
                    Dim parametroso() As String = textList.Item(i).ToString.Split("&")
                    Dim texto As String = ""

                    For j As Integer = 0 To parametroso.Length - 1
                        Dim nombre As String = parametroso(j).Split("=")(0)
                        Dim valor As String = parametroso(j).Split("=")(1)

                        texto += nombre & "=" & EncriptarSHA256.Encrypt(valor, "<clave-cifrado>") & "&"
                    Next

                    ' SafeSubstring drops the trailing "&" left by the loop before a closing quote
                    ' is appended.
                    usuarios.Add(texto.SafeSubstring(0, texto.Length - 1) & """")
                Next

                For l As Integer = 0 To usuarios.Count - 1
                    datosConfiguracionEmail = datosConfiguracionEmail.Replace(textList.Item(l) & """", usuarios(l))
                Next

                Return datosConfiguracionEmail
            Else
                Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", "Archivo No Encontrado.", mensaje, "", "", "", "", "", "")
            End If
        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try


        ' Reached after a missing file or any exception, so the caller gets the "Ruta-" message
        ' instead of HTML.
        Return mensaje
    End Function
End Class
