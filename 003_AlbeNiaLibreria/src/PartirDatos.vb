' Splits one input data set into many tag-keyed lists for later processing, with each list driven
' by settings read from RutaPrincipal.DatosConfiguracion. PartirArchivoDatos first runs
' PartirDatosENR.PartirArchivoDatos on its own thread and waits for it, which leaves the file
' contents in ArchivoLeido. It then starts one worker thread per kind of data, and each worker
' reads ArchivoLeido and writes its own field. After joining every worker it returns the fields
' packed in a fixed order. Each call clears and refills the same instance fields, so two
' overlapping calls on one instance would share them.
Imports System.IO
Imports System.Threading
Public Class PartirDatos

    ''' <summary>
    ''' Every worker reports a caught exception through this object with RutaPrincipal.EventoError,
    ''' so that worker's list stays as it was and the other workers are not affected.
    ''' </summary>
    Private ReadOnly Eventos As New ProcesarEventos

    'Instanciar la clases para cada caso
    Private ReadOnly OperacionesComunesPartirDatos As New PartirDatosENR()
    Private ReadOnly ProcesarParticionDatosTagsEmail As New PartirDatosTagsEmail

    ''' <summary>
    ''' Holds the caller's input so that the parameterless thread entry
    ''' ProcesarParticionDatosArchivos can reach it.
    ''' </summary>
    Private DdatosAProcesar As ArrayList
    ''' <summary>
    ''' Output of the first step and input to every worker; it must be filled before any worker
    ''' starts.
    ''' </summary>
    Dim ArchivoLeido As ArrayList = New ArrayList
    'Estructuras para los casos dinamicos
    Dim DatosIndices As ArrayList = New ArrayList
    Dim DatosHistorial As ArrayList = New ArrayList
    Dim DatosOrdenDirectorio As ArrayList = New ArrayList
    Dim DatosImpresion As ArrayList = New ArrayList
    Dim DatosUsuariosImpresion As ArrayList = New ArrayList
    Dim DatosEmail As ArrayList = New ArrayList
    Dim DatosProgramaControl As ArrayList = New ArrayList
    Dim DatosBuscarEmailEnArchivo As ArrayList = New ArrayList
    Dim DatosContrasenaPDF As ArrayList = New ArrayList
    Dim DatosFax As ArrayList = New ArrayList
    Dim DatosMetaData As ArrayList = New ArrayList
    Dim DatosImagen As ArrayList = New ArrayList
    Dim DatosProcesamiento As ArrayList = New ArrayList
    Dim DatosIntegrarArchivosPDF As ArrayList = New ArrayList
    Dim DatosParaCSV As ArrayList = New ArrayList
    Dim DatosFacturaElectronica As ArrayList = New ArrayList
    Dim DatosAModificarProgramaControl As ArrayList = New ArrayList
    Dim DatosAModificarPorETL As ArrayList = New ArrayList
    Dim DatosFacturaElectronicaV2 As ArrayList = New ArrayList
    Dim DatosParaCodigoBarras As ArrayList = New ArrayList
    Dim DatosNotificacionesColasEnvioCorreo As ArrayList = New ArrayList
    Dim DatosFacturaElectronicaV2CUFE As ArrayList = New ArrayList
    Dim DatosFacturaElectronicaV2QR As ArrayList = New ArrayList
    Dim DatosFacturaElectronicaFEVP As ArrayList = New ArrayList
    Dim DatosFacturaElectronicaFEVPDetalles As New ArrayList()

    ''' <summary>
    ''' Returns an ArrayList of lists whose positions callers depend on; see the index comments at
    ''' the end of this method.
    ''' </summary>
    Public Function PartirArchivoDatos(ByVal datosAProcesar As ArrayList) As ArrayList

        Dim ResultadoProcesoDatos As ArrayList = New ArrayList

        'Variables de la clase para modificar y validar datos y obtener datos
        DdatosAProcesar = datosAProcesar

        ' Workers only assign their field when their setting is enabled, so without these clears a
        ' disabled feature would return the previous call's data.
        DatosIndices.Clear()
        DatosHistorial.Clear()
        DatosOrdenDirectorio.Clear()
        ArchivoLeido.Clear()
        DatosImpresion.Clear()
        DatosUsuariosImpresion.Clear()
        DatosEmail.Clear()
        DatosProgramaControl.Clear()
        DatosBuscarEmailEnArchivo.Clear()
        DatosFax.Clear()
        DatosMetaData.Clear()
        DatosImagen.Clear()
        ResultadoProcesoDatos.Clear()
        DatosProcesamiento.Clear()
        DatosIntegrarArchivosPDF.Clear()
        DatosParaCSV.Clear()
        DatosAModificarProgramaControl.Clear()
        DatosAModificarPorETL.Clear()
        DatosFacturaElectronicaV2.Clear()
        DatosParaCodigoBarras.Clear()
        DatosNotificacionesColasEnvioCorreo.Clear()
        DatosFacturaElectronicaV2CUFE.Clear()
        DatosFacturaElectronicaV2QR.Clear()
        DatosFacturaElectronicaFEVP.Clear()

        'Thread para obtener los datos originales del archivo
        Dim hiloOriginal As New Thread(AddressOf ProcesarParticionDatosArchivos)
        hiloOriginal.Start()
        hiloOriginal.Join()

        ''''creaion de los Hilos
        Dim hiloTagNombreArchivo As New Thread(AddressOf ProcesarParticionDatosTagNombreArchivos)
        Dim hiloTagsEmail As New Thread(AddressOf ProcesarParticionDatosTagsEmails)
        Dim hiloTagImpresion As New Thread(AddressOf ProcesarParticionDatosTagsImpresions)
        Dim hiloOrdenesDirectoriois As New Thread(AddressOf ProcesarParticionDatosTagsOrdenDirectorioss)
        Dim hiloProgramaControl As New Thread(AddressOf ProcesarParticionDatosTagsProgramaControls)
        Dim hiloUsuariosImpresion As New Thread(AddressOf ProcesarParticionDatosTagsUsuarioss)
        Dim hiloContrasenaPdfs As New Thread(AddressOf ProcesarParticionDatosTagsContrasenaPdfs)
        Dim hiloImagenes As New Thread(AddressOf ProcesarParticionDatosTagsImagenes)
        Dim hiloProcesamiento As New Thread(AddressOf ProcesarPartirDatosTagsProcesamiento)
        Dim hiloIntegrarArchivoPDF As New Thread(AddressOf ProcesarPartirDatosTagIntegrarArchivoPDF)
        Dim hiloGenerarCSV As New Thread(AddressOf ProcesarPartirDatosParaGenerarCSV)
        Dim hiloModificarProgramaControl As New Thread(AddressOf ProcesarParticionDatosModificarProgramaControl)
        Dim hiloModificarPorETL As New Thread(AddressOf ProcesarParticionDatosModificarPorETL)
        Dim hiloCodigoBarrasPDF As New Thread(AddressOf ProcesarParticionDatosCodigoBarras)
        Dim hiloFacturaElectronicaFEVP As New Thread(AddressOf ProcesarParticionDatosFacturaElectronicaFEVP)

        'iniciando los hilos
        hiloTagNombreArchivo.Start()
        hiloTagsEmail.Start()
        hiloTagImpresion.Start()
        hiloOrdenesDirectoriois.Start()
        hiloProgramaControl.Start()
        hiloUsuariosImpresion.Start()
        hiloContrasenaPdfs.Start()
        hiloImagenes.Start()
        hiloProcesamiento.Start()
        hiloIntegrarArchivoPDF.Start()
        hiloGenerarCSV.Start()
        hiloModificarProgramaControl.Start()
        hiloModificarPorETL.Start()
        hiloCodigoBarrasPDF.Start()
        ' The FEVP worker only runs for document types FEVP or NEVP; otherwise
        ' DatosFacturaElectronicaFEVP stays as it was cleared.
        If RutaPrincipal.DatosConfiguracion(351) = "FEVP" OrElse RutaPrincipal.DatosConfiguracion(351) = "NEVP" Then
            hiloFacturaElectronicaFEVP.Start()
        End If

        'Uniendo lo hilos
        hiloTagNombreArchivo.Join()
        hiloTagsEmail.Join()
        hiloTagImpresion.Join()
        hiloOrdenesDirectoriois.Join()
        hiloProgramaControl.Join()
        hiloUsuariosImpresion.Join()
        hiloContrasenaPdfs.Join()
        hiloImagenes.Join()
        hiloProcesamiento.Join()
        hiloIntegrarArchivoPDF.Join()
        hiloGenerarCSV.Join()
        hiloModificarProgramaControl.Join()
        hiloModificarPorETL.Join()
        hiloCodigoBarrasPDF.Join()
        ' The same condition as the Start above must guard this Join, because joining a thread
        ' that was never started throws ThreadStateException.
        If RutaPrincipal.DatosConfiguracion(351) = "FEVP" OrElse RutaPrincipal.DatosConfiguracion(351) = "NEVP" Then
            hiloFacturaElectronicaFEVP.Join()
        End If


        ' Callers read these lists by position, so new lists must be appended at the end. The
        ' unlabeled tail is 20 CUFE, 21 QR, 22 FEVP, 23 FEVP details and 24 mail queue
        ' notifications.
        ResultadoProcesoDatos.Add(ArchivoLeido) 'indice 0 de resultado del proceso
        ResultadoProcesoDatos.Add(DatosIndices)            '1
        ResultadoProcesoDatos.Add(DatosHistorial)            '2
        ResultadoProcesoDatos.Add(DatosOrdenDirectorio)    '3
        ResultadoProcesoDatos.Add(DatosImpresion)            '4
        ResultadoProcesoDatos.Add(DatosUsuariosImpresion)    '5
        ResultadoProcesoDatos.Add(DatosEmail)              '6
        ResultadoProcesoDatos.Add(DatosProgramaControl)    '7
        ResultadoProcesoDatos.Add(DatosContrasenaPDF)      '8
        ResultadoProcesoDatos.Add(DatosFax)                '9
        ResultadoProcesoDatos.Add(DatosMetaData)           '10
        ResultadoProcesoDatos.Add(DatosImagen)             '11
        ResultadoProcesoDatos.Add(DatosProcesamiento)      '12
        ResultadoProcesoDatos.Add(DatosIntegrarArchivosPDF)      '13
        ResultadoProcesoDatos.Add(DatosParaCSV)      '14
        ResultadoProcesoDatos.Add(DatosFacturaElectronica)      '15
        ResultadoProcesoDatos.Add(DatosAModificarProgramaControl)   '16
        ResultadoProcesoDatos.Add(DatosAModificarPorETL)           '17
        ResultadoProcesoDatos.Add(DatosFacturaElectronicaV2)           '18
        ResultadoProcesoDatos.Add(DatosParaCodigoBarras) '19
        ResultadoProcesoDatos.Add(DatosFacturaElectronicaV2CUFE)
        ResultadoProcesoDatos.Add(DatosFacturaElectronicaV2QR)
        ResultadoProcesoDatos.Add(DatosFacturaElectronicaFEVP)
        ResultadoProcesoDatos.Add(DatosFacturaElectronicaFEVPDetalles)
        ResultadoProcesoDatos.Add(DatosNotificacionesColasEnvioCorreo)

        PartirArchivoDatos = ResultadoProcesoDatos

    End Function

    ''' <summary>
    ''' Thread entry for the first step; it replaces the ArchivoLeido field rather than filling the
    ''' list cleared earlier.
    ''' </summary>
    Private Sub ProcesarParticionDatosArchivos()
        ArchivoLeido = OperacionesComunesPartirDatos.PartirArchivoDatos(DdatosAProcesar)
    End Sub

    ''' <summary>
    ''' Runs the same split synchronously on the given data without touching any instance field, so
    ''' it is independent of PartirArchivoDatos.
    ''' </summary>
    Public Function ProcesarParticionDatosArchivosSolo(ByVal datosAprocesarSolo As ArrayList)
        Dim resultado As ArrayList = OperacionesComunesPartirDatos.PartirArchivoDatos(datosAprocesarSolo)
        Return resultado
    End Function
    Private Sub ProcesarParticionDatosTagNombreArchivos()
        Try

            ' When DIAN sending is switched on in setting 330 and the type in 351 is not NEVP, the
            ' name index comes from tag @FAD05. Otherwise it comes from the tag list in setting
            ' 17.
            If RutaPrincipal.DatosConfiguracion(330).ToString.Contains("Software Enviar DIAN|SI") AndAlso RutaPrincipal.DatosConfiguracion(351).ToString <> "NEVP" Then
                DatosIndices = OperacionesComunesPartirDatos.BuscarTags(ArchivoLeido, "@FAD05", True)
                If DatosIndices IsNot Nothing AndAlso DatosIndices.Count > 0 Then
                    For ir = 0 To DatosIndices.Count - 1
                        ' Removes separators from each value, so for example "900.123.456-7"
                        ' becomes "9001234567". This keeps the value usable where a plain
                        ' identifier is needed.
                        DatosIndices(ir) = DatosIndices(ir).ToString.Replace("-", "").Replace(".", "").Replace(",", "").Trim
                    Next
                End If
            Else
                Dim datosTagNombreArchivo As String
                datosTagNombreArchivo = RutaPrincipal.DatosConfiguracion(17)
                DatosIndices = OperacionesComunesPartirDatos.BuscarTags(ArchivoLeido, datosTagNombreArchivo, True)
            End If

        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub

    Private Sub ProcesarParticionDatosTagsImpresions()
        Try
            ' Setting 119 is used as a flag. The tag list is fixed, and its variants are
            ' comma-separated for BuscarTags.
            If RutaPrincipal.DatosConfiguracion(119) Then
                Dim listadoTags As String
                listadoTags = "@ip,@IP,@Impre,@DIRIP, @impre"
                DatosImpresion = OperacionesComunesPartirDatos.BuscarTags(ArchivoLeido, listadoTags, True)
            End If
        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub

    Private Sub ProcesarParticionDatosTagsOrdenDirectorioss()
        Try
            ' An empty setting 21 means there is no directory ordering, and the list stays empty.
            If RutaPrincipal.DatosConfiguracion(21) <> "" Then
                Dim datosTagsOrdenDirectorio As String
                datosTagsOrdenDirectorio = RutaPrincipal.DatosConfiguracion(21)
                DatosOrdenDirectorio = OperacionesComunesPartirDatos.BuscarTags(ArchivoLeido, datosTagsOrdenDirectorio, True)
            End If
        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub

    Private Sub ProcesarParticionDatosTagsProgramaControls()
        Try
            ' Setting 121 is used as a flag, and the hardcoded list searches the control program
            ' tags with and without the leading @.
            If RutaPrincipal.DatosConfiguracion(121) Then
                Dim listadoTags As String
                listadoTags = "@PS,PS,@ps,ps,@PSCRT"
                DatosProgramaControl = OperacionesComunesPartirDatos.BuscarTags(ArchivoLeido, listadoTags, True)
            End If
        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub

    Private Sub ProcesarParticionDatosTagsUsuarioss()
        Try
            ' Setting 120 switches on the per-user printing tags.
            If RutaPrincipal.DatosConfiguracion(120) Then
                Dim listadoTags As String
                listadoTags = "@Usuario,@usuario,@users"
                DatosUsuariosImpresion = OperacionesComunesPartirDatos.BuscarTags(ArchivoLeido, listadoTags, True)
            End If
        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub

    Private Sub ProcesarParticionDatosTagsContrasenaPdfs()
        Try
            ' Requires the flag in setting 169 and a tag list in setting 170 that starts with "@".
            ' Because the operator is And, both sides are always evaluated.
            If RutaPrincipal.DatosConfiguracion(169) And RutaPrincipal.DatosConfiguracion(170).ToString.StartsWith("@") Then
                Dim listadoTags As String
                listadoTags = RutaPrincipal.DatosConfiguracion(170)
                DatosContrasenaPDF = OperacionesComunesPartirDatos.BuscarTags(ArchivoLeido, listadoTags, True)
            End If
        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub

    Private Sub ProcesarParticionDatosTagsImagenes()
        Try

            ' Images are processed when either setting 212 or setting 22 is on. The default tags
            ' are used unless setting 209 supplies its own.
            If RutaPrincipal.DatosConfiguracion(212) = True OrElse RutaPrincipal.DatosConfiguracion(22) = True Then

                Dim listadoTags As String = "@ima,@imagen"

                If RutaPrincipal.DatosConfiguracion(209).trim <> "" Then

                    ' Setting 209 holds one line per image, and only the part before the first
                    ' comma of each line is kept as a tag. For example, lines "@logo,a" and
                    ' "@firma,b" build ",@logo,@firma", and the Substring then drops the leading
                    ' comma to give "@logo,@firma".
                    Dim lista As String() = Split(RutaPrincipal.DatosConfiguracion(209), vbCrLf)
                    Dim variableRetorno As String = ""
                    Dim resultado As New System.Text.StringBuilder
                    For i As Integer = 0 To lista.Length - 1

                        resultado.Append(",").Append(Split(lista(i), ",")(0))

                    Next
                    variableRetorno = resultado.ToString()
                    listadoTags = variableRetorno.Substring(1, variableRetorno.Length - 1)

                End If


                Dim listaTagsFacturaElectronicaImprimir As String = ""
                ' Picks the tag that carries the invoice number, which is used to find an invoice
                ' image file. NEVP uses @NIE033, and every other type uses @FAK21.
                Select Case RutaPrincipal.DatosConfiguracion(351)
                    Case "NEVP"
                        listaTagsFacturaElectronicaImprimir = "@NIE033"
                    Case "FEVP"
                        listaTagsFacturaElectronicaImprimir = "@FAK21"
                    Case Else
                        listaTagsFacturaElectronicaImprimir = "@FAK21"
                End Select

                ' An empty result makes the index 0 below throw; the catch then logs it, and
                ' DatosImagen stays empty.
                Dim DatosImagenValor As ArrayList = OperacionesComunesPartirDatos.BuscarTags(ArchivoLeido, listadoTags, False)

                ' A fallback runs when the first image tag value is blank. It looks for a picture
                ' named after each invoice number in the folder given by setting 35.
                If String.IsNullOrEmpty(DatosImagenValor(0).ToString.Trim) AndAlso Not String.IsNullOrEmpty(listaTagsFacturaElectronicaImprimir) Then

                    Dim rutaImagenesFacturas = RutaPrincipal.DatosConfiguracion(35).ToString


                    Dim listaPosibleFacturasCompletadaConNumeroFactura As ArrayList = OperacionesComunesPartirDatos.BuscarTags(ArchivoLeido, listaTagsFacturaElectronicaImprimir, False)
                    For Indice = 0 To listaPosibleFacturasCompletadaConNumeroFactura.Count - 1

                        Dim elemento As String = listaPosibleFacturasCompletadaConNumeroFactura(Indice)

                        If Not String.IsNullOrWhiteSpace(elemento) Then


                            ' Removes the tag text so that only the number is left. For example,
                            ' "@FAK21 FE123" becomes "FE123", which leads to the file FE123.jpg in
                            ' that folder.
                            elemento = elemento.Replace(listaTagsFacturaElectronicaImprimir, "").Trim

                            If Not String.IsNullOrWhiteSpace(rutaImagenesFacturas) AndAlso Not String.IsNullOrWhiteSpace(elemento) Then
                                Dim RutaCompletaImagen As String = Path.Combine(rutaImagenesFacturas, elemento.Trim & ".jpg")

                                If (File.Exists(RutaCompletaImagen)) Then
                                    ' The line is written in the same "@ima01 path" form that an
                                    ' image tag in the data would have. This way downstream code
                                    ' handles it like any other image line.
                                    Dim imagenIncrustarFe As String = "@ima01 " & RutaCompletaImagen
                                    DatosImagen.Add(imagenIncrustarFe)

                                    ' Inserts the image line before every occurrence of the marker
                                    ' text in setting 16 inside the first element of ArchivoLeido.
                                    ' Each matching invoice number inserts one more line.
                                    ArchivoLeido(0) = ArchivoLeido(0).ToString.Replace(RutaPrincipal.DatosConfiguracion(16), imagenIncrustarFe & " " & vbCrLf & RutaPrincipal.DatosConfiguracion(16))

                                End If
                            End If
                        End If


                    Next

                Else

                    ' When the data already carries image tags, their values are used as found and
                    ' no folder lookup happens.
                    DatosImagen = DatosImagenValor

                End If

            End If

        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub


    Private Sub ProcesarPartirDatosTagsProcesamiento()
        Try
            ' Setting 260 holds the processing tag list directly, and an empty value skips the
            ' search.
            If RutaPrincipal.DatosConfiguracion(260) <> "" Then
                Dim listadoTags As String
                listadoTags = RutaPrincipal.DatosConfiguracion(260)
                DatosProcesamiento = OperacionesComunesPartirDatos.BuscarTags(ArchivoLeido, listadoTags, True)
            End If
        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub

    Private Sub ProcesarPartirDatosTagIntegrarArchivoPDF()
        Try
            ' Setting 234 is the on/off flag, and setting 236 holds the tags whose values name the
            ' PDFs to merge.
            If RutaPrincipal.DatosConfiguracion(234) Then 'integrar pdf
                Dim listadoTags As String
                listadoTags = RutaPrincipal.DatosConfiguracion(236)
                DatosIntegrarArchivosPDF = OperacionesComunesPartirDatos.BuscarTags(ArchivoLeido, listadoTags, True)
            End If
        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub

    Private Sub ProcesarPartirDatosParaGenerarCSV()
        Try
            If RutaPrincipal.DatosConfiguracion(264) <> "" Then 'Obtener los datos para generar el CSV
                ' The tag list is the third segment (index 2) of setting 264. A value with fewer
                ' segments throws and is logged.
                Dim listadoTags As String = RutaPrincipal.DatosConfiguracion(264).ToString.Split(vbCrLf)(2)

                ' The text "Sin Orden" anywhere in the setting selects BuscarTagsRepetitivo
                ' instead of BuscarTags. In both cases the third argument is False.
                If RutaPrincipal.DatosConfiguracion(264).ToString().Contains("Sin Orden") Then
                    DatosParaCSV = OperacionesComunesPartirDatos.BuscarTagsRepetitivo(ArchivoLeido, listadoTags, False)
                Else
                    DatosParaCSV = OperacionesComunesPartirDatos.BuscarTags(ArchivoLeido, listadoTags, False)
                End If
            End If
        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub

    Private Sub ProcesarParticionDatosTagsEmails()
        Try
            ' The nine settings are passed by position: 13, 56, 57, 58, 286, 287, 288, 289 and
            ' 309. The receiving method sees only their order, so reordering these Add calls
            ' changes which text is treated as which.
            Dim DatosTagsEmail As ArrayList = New ArrayList() 'cargar el cuerpo del email
            DatosTagsEmail.Add(RutaPrincipal.DatosConfiguracion(13)) 'Cuerpo del email
            DatosTagsEmail.Add(RutaPrincipal.DatosConfiguracion(56)) 'Asunto del email
            DatosTagsEmail.Add(RutaPrincipal.DatosConfiguracion(57)) 'Cuerpo del email
            DatosTagsEmail.Add(RutaPrincipal.DatosConfiguracion(58)) 'Cuerpo del email
            DatosTagsEmail.Add(RutaPrincipal.DatosConfiguracion(286)) 'Cuerpo del email
            DatosTagsEmail.Add(RutaPrincipal.DatosConfiguracion(287)) 'Cuerpo del email
            DatosTagsEmail.Add(RutaPrincipal.DatosConfiguracion(288)) 'Cuerpo del email
            DatosTagsEmail.Add(RutaPrincipal.DatosConfiguracion(289)) 'Cuerpo del email
            DatosTagsEmail.Add(RutaPrincipal.DatosConfiguracion(309)) 'Cuerpo del email


            DatosEmail = ProcesarParticionDatosTagsEmail.PartirArchivoDatos(DatosTagsEmail, ArchivoLeido)

        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub


    ''' <summary>
    ''' Permite Separar los impuestos del item para la facturacion electronica
    ''' </summary>
    Private Sub ProcesarParticionDatosFacturaElectronicaFEVP()
        ' Collects one rebuilt text line per item. It is copied into DatosFacturaElectronicaFEVP
        ' at the end.
        Dim DatosImpuestosFacturaElectrocinaFevp As New ArrayList()

        Try
            ' Setting 327 holds "&"-separated entries, each made of "|"-separated fields. The
            ' third field is the tag, so a setting with no "@" leaves the FEVP list empty.
            If RutaPrincipal.DatosConfiguracion(327).ToString.Contains("@") Then
                Dim programacionDatosfev As String() = RutaPrincipal.DatosConfiguracion(327).ToString.Split({"&"}, StringSplitOptions.RemoveEmptyEntries)
                ' Keeps only the entries with a non-blank tag field. An entry with fewer than
                ' three fields throws here and is logged.
                Dim ListaDatosProgramacionPDCFEV As String() = programacionDatosfev.Where(Function(linea) Not String.IsNullOrWhiteSpace(linea.Split("|")(2))).ToArray

                Dim listaTagListaImpuestos As New Text.StringBuilder

                For Each linea As String In ListaDatosProgramacionPDCFEV
                    ' Builds ",tag1,tag2,…". Unlike the image list, the leading comma is kept.
                    listaTagListaImpuestos.Append($",{linea.Split("|")(2)}")
                Next

                Dim resultadoTagListaImpuestos As String = listaTagListaImpuestos.ToString

                ' Result 18 holds one repeated-search result per item, and it is the input for
                ' both the grouping below and the rebuild loop.
                DatosFacturaElectronicaV2 = OperacionesComunesPartirDatos.BuscarTagsRepetitivo(ArchivoLeido, resultadoTagListaImpuestos, False)

                'Agrupando impuestos por item
                Dim listaTipo As String = CStr(RutaPrincipal.DatosConfiguracion(351))

                ' Grouping into the details list (index 23) is skipped when the type setting
                ' contains NEVP.
                If Not listaTipo.Contains("NEVP") Then
                    Dim DatosFacturaElectronicaV2Grupo As ArrayList = CType(AgruparImpuestos(DatosFacturaElectronicaV2), ArrayList)
                    DatosFacturaElectronicaFEVPDetalles = DatosFacturaElectronicaV2Grupo
                End If


                For i As Integer = 0 To DatosFacturaElectronicaV2.Count - 1
                    Dim DictTagunicos As New Dictionary(Of String, String)
                    Dim DictMostoIndice As New Dictionary(Of String, Integer)
                    Dim indiceTag As Integer = 0
                    Dim textoItemValor As String() = DatosFacturaElectronicaV2(i).ToString().Split("|")
                    'buscar los que ya tengo
                    For p As Integer = 0 To textoItemValor.Length - 1
                        ' The field name is the text before the first space, so "@FAV05 12.5"
                        ' gives the name "@FAV05".
                        Dim nombreCampo As String = textoItemValor(p).Split(" ")(0).Trim()

                        indiceTag = 0
                        ' Repeated names get numbered keys so that no value is lost. For "@A x|@A
                        ' y|@A z", DictTagunicos receives "@A", "@A_1" and "@A_2", while
                        ' DictMostoIndice counts 0, 1 and 2 under "@A".
                        If DictMostoIndice.ContainsKey(nombreCampo) Then
                            DictMostoIndice.Add($"{nombreCampo}_{DictMostoIndice(nombreCampo) + 1}", DictMostoIndice(nombreCampo) + 1)
                            DictMostoIndice(nombreCampo) = DictMostoIndice(nombreCampo) + 1
                            DictTagunicos.Add($"{nombreCampo}_{DictMostoIndice(nombreCampo)}", textoItemValor(p))
                        Else
                            'debe tener el valor dela lista
                            DictMostoIndice.Add(nombreCampo, indiceTag)

                            DictTagunicos.Add(nombreCampo, textoItemValor(p))
                        End If

                    Next
                    'buscar los que no tengo
                    For c As Integer = 0 To ListaDatosProgramacionPDCFEV.Length - 1
                        If ListaDatosProgramacionPDCFEV(c).Trim <> "" Then
                            Dim nombreCampo As String = ListaDatosProgramacionPDCFEV(c).Split("|")(2).Trim
                            If Not DictTagunicos.ContainsKey(nombreCampo) Then
                                DictTagunicos.Add(nombreCampo, "")
                            End If
                        End If
                    Next


                    ' Turns the dictionary back into a "|"-joined line by enumerating its entries;
                    ' they were added found first, then missing.
                    Dim texto As String = AgruparItemsDetallesFEVP(dictTagsUnicos:=DictTagunicos)

                    DatosImpuestosFacturaElectrocinaFevp.Add(texto)

                Next

            End If

            ' Cleared here as well as in PartirArchivoDatos, then refilled with each line after
            ' every "|&" has been reduced to "|".
            DatosFacturaElectronicaFEVP.Clear()
            For e = 0 To DatosImpuestosFacturaElectrocinaFevp.Count - 1
                DatosFacturaElectronicaFEVP.Add(DatosImpuestosFacturaElectrocinaFevp(e).ToString().Replace("|&", "|"))
            Next

        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Returns one entry per input item, so the indexes stay aligned with
    ''' DatosFacturaElectronicaV2. If an exception occurs, the entries built so far are returned.
    ''' </summary>
    Private Function AgruparImpuestos(ByVal DatosFacturaElectronicaV2 As ArrayList)

        ' Every segment from one containing @FAV02 through one containing @FBB05, both included,
        ' forms one group, and segments outside a group are dropped.
        Dim tagCorteItemFact As String = "@FAV02" 'Desde
        Dim TagHastaItemFact As String = "@FBB05" 'Hasta
        Dim resultado As New ArrayList

        Try


            For i = 0 To DatosFacturaElectronicaV2.Count - 1

                Dim listaItemFact As String() = DatosFacturaElectronicaV2(i).ToString().Split("|")
                Dim item As String = ""
                Dim ultimoItem As Boolean = False
                Dim itemTexto As New Text.StringBuilder()
                For p = 0 To listaItemFact.Length - 1

                    If listaItemFact(p).Contains(tagCorteItemFact) Then
                        ultimoItem = True
                    End If

                    ' Trace: "a|@FAV02 1|b|@FBB05 2|c" gives "|@FAV02 1|b|@FBB05 2" plus CRLF. An
                    ' item with no @FAV02 gives an empty string, and several groups in one item
                    ' are concatenated.
                    If ultimoItem Then
                        itemTexto.Append($"|{listaItemFact(p)}")
                    End If

                    ' This check comes after the append, so the closing segment belongs to the
                    ' group. A segment containing both tags forms a group on its own.
                    If listaItemFact(p).Contains(TagHastaItemFact) Then
                        itemTexto.Append(vbCrLf)
                        ultimoItem = False
                    End If

                Next
                item = itemTexto.ToString()
                resultado.Add(item)
                item = ""
            Next

        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try

        Return resultado

    End Function

    Private Sub ProcesarParticionDatosModificarProgramaControl()
        Try

            ' Requires the flag in setting 146 and a setting 147 containing "@". Setting 147 is
            ' then used as the tag list.
            If RutaPrincipal.DatosConfiguracion(146) And RutaPrincipal.DatosConfiguracion(147).ToString().Contains("@") Then
                Dim listadoTagsModificarProgramaControl As String
                listadoTagsModificarProgramaControl = RutaPrincipal.DatosConfiguracion(147)
                DatosAModificarProgramaControl = OperacionesComunesPartirDatos.BuscarTags(ArchivoLeido, listadoTagsModificarProgramaControl, True)
            End If

        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub

    Private Sub ProcesarParticionDatosModificarPorETL()
        Try

            ' Only the first line segment of setting 323 is used as the ETL tag list, and the rest
            ' of the setting is ignored here.
            If RutaPrincipal.DatosConfiguracion(323).trim <> "" Then
                Dim listadoTagsModificarProgramaControl As String
                listadoTagsModificarProgramaControl = RutaPrincipal.DatosConfiguracion(323).ToString.Split(vbCrLf)(0)
                DatosAModificarPorETL = OperacionesComunesPartirDatos.BuscarTags(ArchivoLeido, listadoTagsModificarProgramaControl, True)
            End If


        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub

    Private Sub ProcesarParticionDatosCodigoBarras()
        Try

            If RutaPrincipal.DatosConfiguracion(331).trim <> "" Then

                ' Setting 331 holds one line per barcode, and only the lines containing "@" are
                ' taken as tag specs.
                Dim listadoCodigosBarras As String() = Split(RutaPrincipal.DatosConfiguracion(331).ToString, vbCrLf)
                Dim listadoTagsBarraPodal As New ArrayList()
                Dim listadoTagsBarraPodalResultados As String = ""

                Dim resultado As New System.Text.StringBuilder
                For i As Integer = 0 To listadoCodigosBarras.Length - 1
                    If listadoCodigosBarras(i).Contains("@") Then

                        listadoTagsBarraPodal.Add(listadoCodigosBarras(i))
                        resultado.Append(",").Append(listadoCodigosBarras(i))
                    End If
                Next
                listadoTagsBarraPodalResultados = resultado.ToString()

                ' A dash joins tags within a line, so it is turned into a list separator. For
                ' example, lines "@CB1-@CB2" and "x" give ",@CB1,@CB2".
                listadoTagsBarraPodalResultados = listadoTagsBarraPodalResultados.Replace("-", ",")
                DatosParaCodigoBarras = OperacionesComunesPartirDatos.BuscarTags(ArchivoLeido, listadoTagsBarraPodalResultados, False)


            End If

        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the FEVP item line from the dictionary, with one "|"-prefixed part per entry. It
    ''' returns an empty string if an exception occurs.
    ''' </summary>
    Private Function AgruparItemsDetallesFEVP(ByVal dictTagsUnicos As Dictionary(Of String, String))

        Dim resultado As String = ""
        Try

            Dim texto As New Text.StringBuilder

            For Each kvp As KeyValuePair(Of String, String) In dictTagsUnicos
                ' A found value is written whole, tag included. An empty value, used for a missing
                ' tag, is written as the bare tag name before any "_" suffix, so a missing
                ' "@FAV05" appears as "|@FAV05".
                If kvp.Value.Trim <> "" Then
                    texto.Append($"|{kvp.Value}")
                Else
                    texto.Append($"|{CType(kvp.Key.Split("_")(0), String).Trim}")
                End If

            Next
            resultado = texto.ToString

        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
        Return resultado
    End Function


End Class
