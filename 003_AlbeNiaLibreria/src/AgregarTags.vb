' Injects extra tag lines into a document held as an ArrayList of text lines, at the position of a
' marker line taken from DatosConfiguracion(16). AgregarTagsArchivo runs field and barcode steps
' first, then chains four tag steps where each one feeds the next. Lines from an optional .ini
' file are inserted before matching marker lines. Then configured messages, FE tags and FEVP/NEVP
' tags are spliced into the first element just ahead of the marker. Because every step writes its
' tags followed by the marker again, the marker survives for the next step and later tags end up
' closer to it.
Imports System.IO
Public Class AgregarTags
    Public Function AgregarTagsArchivo(archivoLeido As ArrayList, Optional dictDatosCalculadorFEVP As Dictionary(Of String, String) = Nothing,
                                  Optional datosAModificarFechas As ArrayList = Nothing,
                                  Optional datosAModificarCodigoBarras As ArrayList = Nothing,
                                  Optional parametrosConfiguradosSeguridadDict As Dictionary(Of String, String) = Nothing, Optional numeroLineaActual As Integer = 0) As ArrayList
        ' archivoFinal is filled only after the whole chain succeeds, while archivoFinalTemp
        ' carries intermediate results from one step to the next.
        Dim archivoFinal As New ArrayList
        Dim archivoFinalTemp As New ArrayList
        Try
            Dim EjecutarETLLocal As New EjecutarETL
            ' When the counts differ, only the entry at numeroLineaActual is passed; when they are
            ' equal, or no dates are given, the whole list is passed.
            If datosAModificarFechas IsNot Nothing AndAlso archivoLeido.Count - 1 <> datosAModificarFechas.Count - 1 Then
                archivoFinalTemp = EjecutarETLLocal.ModificarCamposENRFEVP(archivoLeido, datosAModificarFechas(numeroLineaActual))
            Else
                archivoFinalTemp = EjecutarETLLocal.ModificarCamposENR(archivoLeido, datosAModificarFechas) ' Linea necesaria
            End If
            Dim crearValidarCodigosBarras As New ValidarCodigosDeBarras
            archivoFinalTemp = crearValidarCodigosBarras.validarCodigosBarras(archivoLeido, Split(RutaPrincipal.DatosConfiguracion(331), vbCrLf)(0), datosAModificarCodigoBarras)
            archivoFinalTemp = AgregarTagDesdeArchivo(archivoLeido)
            archivoFinalTemp = AgregarTagsDesdeMensajesConfiguracion(archivoFinalTemp)
            archivoFinalTemp = AgregarTagsDesdeMensajesConfiguracionFE(archivoFinalTemp)
            archivoFinalTemp = AgregarTagsDesdeMensajesConfiguracionFEVP(archivoFinalTemp, dictDatosCalculadorFEVP, parametrosConfiguradosSeguridadDict)
            archivoFinal.AddRange(archivoFinalTemp)
        Catch ex As Exception
            ' Any exception in the steps, such as a missing dictionary or an empty config file,
            ' returns the input list itself with no tags added.
            archivoFinal = archivoLeido
        End Try
        Return archivoFinal
    End Function
    ''' <summary>
    ''' Works on a copy so the caller's list is not altered; when no .ini file named after
    ''' DatosConfiguracion(0) exists under RutaConfigOAgregarTags, the copy is returned unchanged.
    ''' </summary>
    Private Function AgregarTagDesdeArchivo(archivoLeido As ArrayList)
        Dim archivoFinalTemp As New ArrayList
        For i = 0 To archivoLeido.Count - 1
            archivoFinalTemp.Add(archivoLeido(i))
        Next
        Dim archivoConfiguracion As String = RutaPrincipal.RutaConfigOAgregarTags & RutaPrincipal.DatosConfiguracion(0) & ".ini"

        If File.Exists(archivoConfiguracion) Then
            Dim LeerArchivosLocal As New LeerArchivos
            Dim archivoLeidoConfiguracion As ArrayList = LeerArchivosLocal.LeerArchivo(archivoConfiguracion, "")

            Dim seInsertaraMensajeInicial As Boolean = False
            Dim primerMensajeEnLista As New ArrayList
            ' A first config line equal to "Mensajes" prepends the consolidated messages and marks
            ' that header line to be skipped; an empty config file makes this index access throw,
            ' which AgregarTagsArchivo catches.
            If archivoLeidoConfiguracion(0) = "Mensajes" Then
                Dim InsertarMensajesLocal As New InsertarMensajes
                primerMensajeEnLista = InsertarMensajesLocal.ConsolidarMensajes
                seInsertaraMensajeInicial = True
            End If
            Dim saltoDeLinea = If(seInsertaraMensajeInicial = True, 1, 0)
            For i = saltoDeLinea To archivoLeidoConfiguracion.Count - 1
                primerMensajeEnLista.Add(archivoLeidoConfiguracion(i))
            Next
            ' The list is rebuilt from scratch: each line whose trimmed text equals the trimmed
            ' marker gets the collected block inserted before it, so three marker lines receive
            ' three copies of the block.
            archivoFinalTemp.Clear()
            For i = 0 To archivoLeido.Count - 1
                If archivoLeido(i).ToString.Trim = RutaPrincipal.DatosConfiguracion(16).trim Then
                    ' Insertion starts at index saltoDeLinea of the combined list, the same offset
                    ' used above to skip the header line of the config file.
                    For j = saltoDeLinea To primerMensajeEnLista.Count - 1
                        archivoFinalTemp.Add(primerMensajeEnLista(j))
                    Next
                    archivoFinalTemp.Add(archivoLeido(i))
                Else
                    archivoFinalTemp.Add(archivoLeido(i))
                End If
            Next
        End If

        Return archivoFinalTemp
    End Function
    ''' <summary>
    ''' Works only on element 0. Every occurrence of the marker there is replaced by the joined
    ''' messages, one per CRLF line, followed by the marker itself; for example "A&lt;M&gt;" with
    ''' messages m1 and m2 becomes "A", m1, m2 and "&lt;M&gt;" on separate lines.
    ''' </summary>
    Private Function AgregarTagsDesdeMensajesConfiguracion(archivoFinalTemp As ArrayList)
        Dim InsertarMensajesLocal As New EstabilizadorOperacionesComunes
        Dim mensajesInsertados As ArrayList = InsertarMensajesLocal.InsertarMensajes
        Dim mensajesNuevoTags = $"{String.Join(vbCrLf, mensajesInsertados.ToArray)}{vbCrLf}{RutaPrincipal.DatosConfiguracion(16)}"

        archivoFinalTemp(0) = archivoFinalTemp(0).ToString.Replace(RutaPrincipal.DatosConfiguracion(16), mensajesNuevoTags)
        Return archivoFinalTemp
    End Function
    Private Function AgregarTagsDesdeMensajesConfiguracionFE(archivoFinalTemp As ArrayList)
        ' A blank setting 348 leaves the list untouched; otherwise its text is used as a tag
        ' template.
        If RutaPrincipal.DatosConfiguracion(348).trim <> "" Then

            Dim tagsFE = RutaPrincipal.DatosConfiguracion(348).ToString

            ' The literal placeholders "HH:mm:ss" and "YYYY-MM-DD" are replaced by the clock time
            ' and date at the moment of the call, so a template "@HORA HH:mm:ss" becomes "@HORA"
            ' followed by the current time.
            tagsFE = tagsFE.Replace("HH:mm:ss", DateTime.Now.ToString("HH:mm:ss"))
            tagsFE = tagsFE.Replace("YYYY-MM-DD", DateTime.Now.ToString("yyyy-MM-dd"))

            archivoFinalTemp(0) = archivoFinalTemp(0).ToString.Replace(RutaPrincipal.DatosConfiguracion(16), $"{tagsFE}{vbCrLf}{RutaPrincipal.DatosConfiguracion(16)}")
        End If
        Return archivoFinalTemp
    End Function
    Private Function AgregarTagsDesdeMensajesConfiguracionFEVP(archivoFinalTemp As ArrayList, dictDatosCalculadorFEVP As Dictionary(Of String, String), parametrosConfiguradosSeguridadDict As Dictionary(Of String, String))

        ' Unlike the FE step, setting 348 is read here with no blank check.
        Dim tagsFE = RutaPrincipal.DatosConfiguracion(348).ToString

        tagsFE = tagsFE.Replace("HH:mm:ss", DateTime.Now.ToString("HH:mm:ss"))
        tagsFE = tagsFE.Replace("YYYY-MM-DD", DateTime.Now.ToString("yyyy-MM-dd"))

        Try

            ' Agregar cambios
            Select Case RutaPrincipal.DatosConfiguracion(351)
                ' Setting 351 chooses invoice (FEVP) or note (NEVP) tags; any other value leaves
                ' the list as it is.
                Case "FEVP"
                    Dim facturaEnVentaPropiaTags As String = $"{tagsFE}{vbCrLf}@FAD06  {dictDatosCalculadorFEVP("documentoCUFE")}{vbCrLf}@FAB36  {dictDatosCalculadorFEVP("documentoQR")}{vbCrLf}@FATAC  {dictDatosCalculadorFEVP("documentoFechaAprobacionTacita")}{vbCrLf}@FDIAN   {Date.Now.ToString("yyyy-MM-dd")} {Date.Now.ToString("HH:mm:ss")}{vbCrLf}"
                    ' The flag is compared with the exact strings "SI" and "NO", so any other
                    ' value adds neither the XML name lines nor the reference lines.
                    If parametrosConfiguradosSeguridadDict("Software Enviar DIAN") = "SI" Then
                        facturaEnVentaPropiaTags &= $"@NMXML  {dictDatosCalculadorFEVP("documentoNombreXML")}.xml{vbCrLf}@NMXML  {dictDatosCalculadorFEVP("documentoNombreXMLAttached")}.xml{vbCrLf}"
                    End If
                    If parametrosConfiguradosSeguridadDict("Software Enviar DIAN") = "NO" Then
                        ' Reference CUFE and date tags are added only for document types 91 and
                        ' 92, and only when sending is set to "NO".
                        If dictDatosCalculadorFEVP.ContainsKey("documentoTipo") Then
                            If dictDatosCalculadorFEVP("documentoTipo") = "91" OrElse dictDatosCalculadorFEVP("documentoTipo") = "92" Then
                                facturaEnVentaPropiaTags &= $"@FBG04  {dictDatosCalculadorFEVP("cufeDocumentoNumeroReferenciaNota")}{vbCrLf}@FBG06  {dictDatosCalculadorFEVP("fechaDocumentoNumeroReferenciaNota")}{vbCrLf}"
                            End If
                        End If
                    End If
                    ' The replacement happens last, so a missing dictionary key or a Nothing
                    ' dictionary throws before element 0 changes, and the empty Catch then returns
                    ' the list as it came in.
                    archivoFinalTemp(0) = archivoFinalTemp(0).ToString.Replace(RutaPrincipal.DatosConfiguracion(16), $"{tagsFE}{vbCrLf}{facturaEnVentaPropiaTags}{RutaPrincipal.DatosConfiguracion(16)}")
                Case "NEVP"
                    Dim notaEnVentaPropiaTags As String = $"{tagsFE}{vbCrLf}@NIE024  {dictDatosCalculadorFEVP("documentoCUFE")}{vbCrLf}@NIE021  {dictDatosCalculadorFEVP("documentoQR")}{vbCrLf}@FATAC  {dictDatosCalculadorFEVP("documentoFechaAprobacionTacita")}{vbCrLf}@FDIAN   {Date.Now.ToString("yyyy-MM-dd")} {Date.Now.ToString("HH:mm:ss")}{vbCrLf}"
                    If parametrosConfiguradosSeguridadDict("Software Enviar DIAN") = "SI" Then
                        notaEnVentaPropiaTags &= $"@NMXML  {dictDatosCalculadorFEVP("documentoNombreXML")}.xml{vbCrLf}@NMXML  {dictDatosCalculadorFEVP("documentoNombreXMLAttached")}.xml{vbCrLf}"
                    End If
                    archivoFinalTemp(0) = archivoFinalTemp(0).ToString.Replace(RutaPrincipal.DatosConfiguracion(16), $"{tagsFE}{vbCrLf}{notaEnVentaPropiaTags}{RutaPrincipal.DatosConfiguracion(16)}")
            End Select

        Catch ex As Exception

        End Try

        Return archivoFinalTemp
    End Function

    Private Function AgregarImagen(tagsFEVP As String, dictDatosCalculadorFEVP As Dictionary(Of String, String))
        If RutaPrincipal.DatosConfiguracion(212) = True Then
            If RutaPrincipal.DatosConfiguracion(22) = True Then
                Dim rutaCarpetaLogos As String = RutaPrincipal.DatosConfiguracion(35).ToString
                Dim nitClienteCaracteresCoincidentes As String = dictDatosCalculadorFEVP("obligadoAFacturarNit")
                If Not String.IsNullOrWhiteSpace(rutaCarpetaLogos) AndAlso Not String.IsNullOrWhiteSpace(nitClienteCaracteresCoincidentes) Then
                    Dim rutaCompletaLogo As String = Path.Combine(rutaCarpetaLogos, nitClienteCaracteresCoincidentes.Trim & ".jpg")
                    ' Verificar si el archivo de imagen existe
                    If File.Exists(rutaCompletaLogo) Then
                        tagsFEVP &= $"@ima01 {rutaCompletaLogo}{vbCrLf}"
                    End If
                End If
            End If
        End If
        Return tagsFEVP
    End Function
End Class
