Public Class ValidarCodigosDeBarras
    Private ReemplazarExpresionRegular As New ReemplazarExpresionRegular

    Public Function validarCodigosBarras(datosENR As ArrayList, ValorEan13 As String, DatosCompletosCodigoBarras As ArrayList)
        Dim DoRetorno As New ArrayList

        ' With a blank layout in entry 331 nothing is built, and datosENR comes back untouched.
        If DatosConfiguracion(331).trim() <> "" Then
            Try
                Dim resultadoConsolidadoCB As String = ""
                Dim cadenaCodigosBarras As New System.Text.StringBuilder

                ' datosENR is indexed by the same counter, so it needs at least as many entries as
                ' the barcode data list.
                For conteoDatos As Integer = 0 To DatosCompletosCodigoBarras.Count - 1
                    resultadoConsolidadoCB = ""
                    cadenaCodigosBarras.Clear()

                    Dim validadorCodigoBarras As ArrayList = OrganziarInformacionCodigoBarras(DatosCompletosCodigoBarras(conteoDatos), DatosConfiguracion(331))
                    Dim codigoBarrasGeneradoGenerado As ArrayList = GenerarEstructuraCodigoBarras(ValorEan13, validadorCodigoBarras)

                    For Each lineaCodigoBarras In codigoBarrasGeneradoGenerado
                        cadenaCodigosBarras.Append(lineaCodigoBarras).Append(Chr(13) + Chr(10))
                    Next

                    ' The placeholder is appended after the block, so each replacement puts it
                    ' back into the text once more, after the barcode lines.
                    cadenaCodigosBarras.Append(Chr(13) + Chr(10)).Append(DatosConfiguracion(16))

                    resultadoConsolidadoCB = cadenaCodigosBarras.ToString

                    ' String.Replace swaps every occurrence of the placeholder in this entry.
                    datosENR(conteoDatos) = datosENR(conteoDatos).ToString.Replace(DatosConfiguracion(16), resultadoConsolidadoCB)

                Next

                DoRetorno = datosENR
            Catch ex As Exception
                DoRetorno = datosENR
            End Try
        Else
            DoRetorno = datosENR
        End If

        Return DoRetorno
    End Function
    Private Function GenerarEstructuraCodigoBarras(ValorEan13 As String, DatosCompletosCodigoBarras As ArrayList)
        Dim DoRetorno As New ArrayList

        Dim campo8020 As String = ""
        Dim campo8020_2 As String = ""
        Dim campoValor As String = ""
        Dim campoFecha As String = ""

        Dim caracteresComplemento As Integer = 0
        Dim caracteresComplemento2 As Integer = 0
        Dim caracteresComplentoValor As Integer = 0

        Try
            ' Each pass reads a pair: one item of |-separated field values (reference 1, reference
            ' 2, amount, date) and the next item of comma-separated widths. Any exception ends the
            ' loop, and the lines gathered so far are returned.
            For conteoCB As Integer = 0 To DatosCompletosCodigoBarras.Count Step 2

                Dim tagCodigoBarras As String() = Split(DatosCompletosCodigoBarras(conteoCB), "|")
                Dim caractersiticasCodigoBarras As String() = Split(DatosCompletosCodigoBarras(conteoCB + 1), ",")

                campo8020 = ""
                campo8020_2 = ""
                campoValor = ""
                campoFecha = ""

                caracteresComplemento = 0
                caracteresComplemento2 = 0
                caracteresComplentoValor = 0

                ' An @CBEAN line starts every pair, and a value that is not exactly 13 characters
                ' long is replaced by thirteen zeros.
                If ValorEan13.Length = 13 Then
                    DoRetorno.Add("@CBEAN " + ValorEan13)
                Else
                    DoRetorno.Add("@CBEAN " + "0000000000000")
                End If


                ' ReemplazarDatos turns a blank width into 0, which means no width padding.
                campo8020 = Validar8020(tagCodigoBarras(0), ReemplazarDatos(caractersiticasCodigoBarras(0)))
                If campo8020.Trim() <> "" Then
                    DoRetorno.Add("@CBREF1 " + campo8020.Trim)
                End If

                campo8020_2 = Validar8020(tagCodigoBarras(1), ReemplazarDatos(caractersiticasCodigoBarras(1)))
                If campo8020_2.Trim() <> "" Then
                    DoRetorno.Add("@CBREF2 " + campo8020_2.Trim)
                End If

                campoValor = tagCodigoBarras(2)
                caracteresComplentoValor = ReemplazarDatos(caractersiticasCodigoBarras(2))

                ' An amount containing a period is cut before the first comma and has its dollar
                ' sign removed, then goes through LimpiarDato inside CompletarDatos.
                If campoValor.Contains(".") Then
                    campoValor = campoValor.SafeSubstring(0, campoValor.IndexOf(",")).Replace("$", "")
                End If

                If campoValor.Trim() <> "" Then
                    DoRetorno.Add("@CBVAL " & CompletarDatos(campoValor, caracteresComplentoValor).trim())
                End If

                ' The date is kept only if exactly eight characters remain after letters and
                ' separators are stripped.
                campoFecha = LimpiarDato(tagCodigoBarras(3).Trim)
                If campoFecha <> "" AndAlso campoFecha.Length = 8 Then
                    DoRetorno.Add("@CBFECHA " & CompletarDatos(campoFecha, 8).trim())
                End If

            Next
        Catch ex As Exception

        End Try

        Return DoRetorno
    End Function
    Private Function LimpiarDato(valor As String)
        ' The pattern matches ASCII letters and the listed separator characters, which are
        ' replaced with nothing, so digits pass through.
        Dim expLimpiarDat As String = "[a-zA-Z-$/.]"
        valor = ReemplazarExpresionRegular.ReplaceER(valor, expLimpiarDat, "")

        Return valor
    End Function
    Private Function OrganziarInformacionCodigoBarras(DatosCompletosCodigoBarras As String, tagsConfigurados As String)

        Dim DoRetorno As New ArrayList

        Try
            ' Layout lines containing @ describe tags, and the other lines are width lines, used
            ' in order for the data segments. When there are several tag lines, the find and
            ' replace tags come from the last one.
            Dim reemplazarEstructura As String() = Split(tagsConfigurados, Chr(13) + Chr(10))

            Dim datosOrganizadosTag As New ArrayList
            Dim datosOrganizadosACB As New ArrayList

            Dim tagOrganizadoEncontrar As String = ""
            Dim tagOrganizadoReemplazar As String = ""

            For conteoNB As Integer = 0 To reemplazarEstructura.Length - 1
                If reemplazarEstructura(conteoNB).Contains("@") Then
                    datosOrganizadosTag.Add(reemplazarEstructura(conteoNB))
                    If reemplazarEstructura(conteoNB).Contains("-") Then
                        tagOrganizadoEncontrar = reemplazarEstructura(conteoNB).Split("-")(0)
                        tagOrganizadoReemplazar = reemplazarEstructura(conteoNB).Split("-")(1)
                        tagOrganizadoReemplazar = tagOrganizadoReemplazar.Split(",")(0)
                    Else
                        tagOrganizadoEncontrar = reemplazarEstructura(conteoNB).Split(",")(0)
                    End If
                Else
                    datosOrganizadosACB.Add(reemplazarEstructura(conteoNB))
                End If
            Next

            ' The data is split at each occurrence of | plus the find tag. A non-empty segment at
            ' position i is paired with width line i, so empty segments still use up a width line.
            Dim tagsSeparador As String() = Split(DatosCompletosCodigoBarras, "|" + tagOrganizadoEncontrar)

            For conteoEstructura As Integer = 0 To tagsSeparador.Length - 1
                If tagsSeparador(conteoEstructura).ToString.Trim() <> "" Then
                    ' Turning | plus the replace tag into _ marks a sub-field boundary, which
                    ' Validar8020 later splits on.
                    DoRetorno.Add(tagsSeparador(conteoEstructura).Replace("|" + tagOrganizadoReemplazar, "_" + tagOrganizadoReemplazar))
                    DoRetorno.Add(datosOrganizadosACB(conteoEstructura))
                End If
            Next

            Dim contadorDevolver As Integer = 0

            For conteoOrgnizar As Integer = 0 To DoRetorno.Count - 1

                ' The tag line is split on - and , and every piece is deleted from the entry, so
                ' only values and widths remain.
                Dim organziarCadena As String() = datosOrganizadosTag(contadorDevolver).ToString.Replace("-", ",").Split(",")

                For conteoQuitarTags As Integer = 0 To organziarCadena.Length - 1
                    DoRetorno(conteoOrgnizar) = DoRetorno(conteoOrgnizar).ToString.Replace(organziarCadena(conteoQuitarTags), "").Trim
                Next

                If DoRetorno(conteoOrgnizar).ToString.Contains("@") Then
                    contadorDevolver = (contadorDevolver = 1)
                End If

            Next
        Catch ex As Exception
            ' On failure the exception text is returned instead of a list.
            Return ex.Message
        End Try


        Return DoRetorno
    End Function
    Private Function Validar8020(valorCompletos As String, complementoCompleto As String)

        Dim obtenerCodigoV As New Text.StringBuilder
        Try
            ' Values and widths are paired by position after splitting on _. For example, 12_345
            ' with widths 4_6 gives 0012 and 000345, joined as 0012000345. A sub-field with an
            ' empty value or an empty width is skipped.
            Dim structura1 As String() = Split(valorCompletos, "_")
            Dim structura2 As String() = Split(complementoCompleto, "_")

            For conteoVal As Integer = 0 To structura1.Length - 1

                If structura1(conteoVal) <> "" AndAlso structura2(conteoVal) <> "" Then
                    obtenerCodigoV.Append(CompletarDatos(structura1(conteoVal), structura2(conteoVal)))
                End If
            Next
        Catch ex As Exception

        End Try


        Return obtenerCodigoV.ToString
    End Function
    Private Function CompletarDatos(valor As String, complemento As Integer)

        ' A value of odd length first gets one leading zero and is then left-padded to
        ' complemento. For example, 123 with 6 becomes 0123 and then 000123. A value already
        ' longer than complemento is not cut.
        valor = LimpiarDato(valor.Trim).Trim
        If valor.Length Mod 2 <> 0 Then
            valor = valor.PadLeft(valor.Length + 1, "0")
        End If

        If complemento <> 0 Then
            valor = valor.PadLeft(complemento, "0")
        End If

        Return valor

    End Function
    Private Function ReemplazarDatos(datosComplementoCodigoBarras As String)

        ' Assigning 0 to the String parameter stores "0", so a blank width becomes "0".
        If datosComplementoCodigoBarras = "" Then
            datosComplementoCodigoBarras = 0
        End If

        Return datosComplementoCodigoBarras
    End Function
End Class
