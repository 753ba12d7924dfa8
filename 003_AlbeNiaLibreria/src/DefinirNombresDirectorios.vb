' Builds the full path where a processed document is stored and creates its folder on disk. The
' folder is a base folder followed by date segments and pipe-separated tag folders, in the order
' chosen by a keyword. DefinirDirectorioPDF packs configuration entries and its arguments into the
' positional ArrayList that DefinirNombreDirectorio reads, then may strip ".pdf" from the result.
' Errors are passed to ProcesarEventos, and the error path still returns a path.
Imports System.IO
Imports AlbeNia.BaseDatos

Public Class DefinirNombresDirectorios
    Dim Eventos As New ProcesarEventos

    ''' <summary>
    ''' Set by DefinirDirectorioPDF and put in front of the text of its error events.
    ''' </summary>
    Dim IndiceProcesado As String = ""
    ''' <summary>
    ''' Reads the list by position: 0 adds the year, 1 adds the month name, 2 adds the day of the
    ''' month, 3 holds the tags, 4 the base folder, 5 the file name and 7 the order keyword. With
    ''' fewer than seven entries it returns "".
    ''' </summary>
    Public Function DefinirNombreDirectorio(odenarDirectorios As ArrayList)
        Dim DefinirNombre As String = ""
        If odenarDirectorios.Count - 1 >= 6 Then
            Dim Converfechas As New ConvertirFechas
            Dim CrearDirectorios As New CrearDirectorios

            ' Convert.ToBoolean accepts a Boolean or the text "True"/"False". Any other text
            ' throws here, outside the Try.
            Dim incluirAño As Boolean = Convert.ToBoolean(odenarDirectorios(0))
            Dim incluirMESP As Boolean = Convert.ToBoolean(odenarDirectorios(1))
            Dim incluirMES As Boolean = Convert.ToBoolean(odenarDirectorios(2))
            Dim divisionDirectorioEmpresa As String = odenarDirectorios(3).ToString
            Dim DirectorioEnProcesados As String = odenarDirectorios(4).ToString
            Dim NombreArchivoEnOCR As String = odenarDirectorios(5).ToString
            Dim OrdenDirectorios As String = odenarDirectorios(7).ToString
            Dim DirectorioCompleto As String = ""
            Dim DirectorioDeTrabajo As String = ""
            Try
                ' Example for "A/M/D/Tag" with year and month on, day off, tags "Clientes|Norte"
                ' and base "D:\Proc": the segments become "\<year>\<month>\Clientes\Norte", and
                ' the result is "D:\Proc\<year>\<month>\Clientes\Norte\<name>".
                Select Case OrdenDirectorios
                    Case "A/M/D/Tag" 'empieza por el Año
                        'Carpeta Empresa
                        If incluirAño = True Then
                            DirectorioDeTrabajo = DirectorioDeTrabajo & "\" & DateTime.Now.Year
                        End If
                        If incluirMESP = True Then
                            Dim Mespro As String = ""
                            ' Configuration entry 333 picks English month names through the
                            ' instance converter; otherwise the shared ConvertirFechaALetras is
                            ' used.
                            If RutaPrincipal.DatosConfiguracion(333) = True Then
                                Mespro = Converfechas.ConvertirFechaALetrasEnIngles(DateTime.Now.Month)
                            Else
                                Mespro = ConvertirFechas.ConvertirFechaALetras(DateTime.Now.Month)
                            End If
                            DirectorioDeTrabajo = DirectorioDeTrabajo & "\" & Mespro
                        End If
                        ' The day is appended as a plain number, so the 5th gives "\5", not "\05".
                        If incluirMES = True Then DirectorioDeTrabajo = DirectorioDeTrabajo & "\" & DateTime.Now.Day
                        Dim datos() As String
                        Dim numero As Integer
                        Dim i As Integer
                        ' Each piece between "|" becomes one folder level. An empty tag string
                        ' adds none.
                        If divisionDirectorioEmpresa <> "" Then
                            datos = Split(divisionDirectorioEmpresa, "|")
                            numero = datos.Length - 1
                            For i = 0 To numero
                                DirectorioDeTrabajo = DirectorioDeTrabajo & "\" & datos(i)
                            Next
                        End If

                    ' Same segments as above, but the tag folders come before the date folders.
                    Case "Tag/A/M/D" 'empieza por la Carpeta de la empresa
                        Dim datos() As String
                        Dim numero As Integer
                        Dim i As Integer
                        If divisionDirectorioEmpresa <> "" Then
                            datos = Split(divisionDirectorioEmpresa, "|")
                            numero = datos.Length - 1
                            For i = 0 To numero
                                DirectorioDeTrabajo = DirectorioDeTrabajo & "\" & datos(i)
                            Next
                        End If
                        If incluirAño = True Then
                            DirectorioDeTrabajo = DirectorioDeTrabajo & "\" & DateTime.Now.Year
                        End If
                        If incluirMESP = True Then
                            Dim Mespro As String = ""
                            If RutaPrincipal.DatosConfiguracion(333) = True Then
                                Mespro = Converfechas.ConvertirFechaALetrasEnIngles(DateTime.Now.Month)
                            Else
                                Mespro = ConvertirFechas.ConvertirFechaALetras(DateTime.Now.Month)
                            End If
                            DirectorioDeTrabajo = DirectorioDeTrabajo & "\" & Mespro
                        End If
                        If incluirMES = True Then DirectorioDeTrabajo = DirectorioDeTrabajo & "\" & DateTime.Now.Day
                    ' Only the first two tag pieces are used: piece 0 goes before the date and
                    ' piece 1 after it, and any further pieces are ignored. A tag with no "|"
                    ' makes datos(1) throw, which sends control to the Catch below.
                    Case "Tag1/A/M/D/Tag2"
                        Dim datos() As String
                        datos = Split(divisionDirectorioEmpresa, "|")
                        If divisionDirectorioEmpresa <> "" Then
                            DirectorioDeTrabajo = DirectorioDeTrabajo & "\" & datos(0)
                        End If

                        If incluirAño = True Then
                            DirectorioDeTrabajo = DirectorioDeTrabajo & "\" & DateTime.Now.Year
                        End If
                        If incluirMESP = True Then
                            Dim Mespro As String = ""
                            If RutaPrincipal.DatosConfiguracion(333) = True Then
                                Mespro = Converfechas.ConvertirFechaALetrasEnIngles(DateTime.Now.Month)
                            Else
                                Mespro = ConvertirFechas.ConvertirFechaALetras(DateTime.Now.Month)
                            End If
                            DirectorioDeTrabajo = DirectorioDeTrabajo & "\" & Mespro
                        End If
                        If incluirMES = True Then DirectorioDeTrabajo = DirectorioDeTrabajo & "\" & DateTime.Now.Day

                        If divisionDirectorioEmpresa <> "" Then
                            DirectorioDeTrabajo = DirectorioDeTrabajo & "\" & datos(1)
                        End If
                    ' Any other keyword, including an empty one, builds the same layout as
                    ' "A/M/D/Tag".
                    Case Else
                        'Carpeta Empresa
                        If incluirAño = True Then
                            DirectorioDeTrabajo = DirectorioDeTrabajo & "\" & DateTime.Now.Year
                        End If
                        If incluirMESP = True Then
                            Dim Mespro As String = ""
                            If RutaPrincipal.DatosConfiguracion(333) = True Then
                                Mespro = Converfechas.ConvertirFechaALetrasEnIngles(DateTime.Now.Month)
                            Else
                                Mespro = ConvertirFechas.ConvertirFechaALetras(DateTime.Now.Month)
                            End If
                            DirectorioDeTrabajo = DirectorioDeTrabajo & "\" & Mespro
                        End If
                        If incluirMES = True Then DirectorioDeTrabajo = DirectorioDeTrabajo & "\" & DateTime.Now.Day
                        If divisionDirectorioEmpresa <> "" Then
                            Dim datos() As String
                            Dim numero As Integer
                            Dim i As Integer
                            datos = Split(divisionDirectorioEmpresa, "|")
                            numero = datos.Length - 1
                            For i = 0 To numero
                                DirectorioDeTrabajo = DirectorioDeTrabajo & "\" & datos(i)
                            Next
                        End If
                End Select


                ' Every segment starts with "\", so the base folder is joined without a separator
                ' of its own, e.g. "D:\Proc" + "\Clientes".
                If DirectorioDeTrabajo <> "" Then
                    DirectorioCompleto = DirectorioEnProcesados & DirectorioDeTrabajo
                Else
                    DirectorioCompleto = DirectorioEnProcesados
                End If
                ' The folder is created before the name is returned, so callers can write the file
                ' straight into it.
                CrearDirectorios.CrearDirectorio(DirectorioCompleto)
                DefinirNombre = Path.Combine(DirectorioCompleto, NombreArchivoEnOCR)
            Catch ex As Exception
                ' After logging, the path is rebuilt from whatever segments were built before the
                ' failure, so the caller still gets a usable file path.
                Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
                DirectorioCompleto = DirectorioEnProcesados & DirectorioDeTrabajo
                DefinirNombre = Path.Combine(DirectorioCompleto, NombreArchivoEnOCR)
                CrearDirectorios.CrearDirectorio(DirectorioCompleto)
            End Try
        End If



        Return DefinirNombre
    End Function
    ''' <summary>
    ''' Returns the storage path for a PDF, or "" when an error is caught here.
    ''' </summary>
    Public Function DefinirDirectorioPDF(indiceActualParaOrdenDirectorios As String, indiceActualParaNombreArchivo As String, archivoAProcesar As String) As String
        Dim respuesta As String = ""
        IndiceProcesado = GuardarEventosProcesamiento.DocumentoIndiceAProcesar
        Try
            Dim odenarDirectorios As New ArrayList
            ' Entries 18, 19 and 20 become the year, month-name and day flags at positions 0 to 2.
            odenarDirectorios.Add(RutaPrincipal.DatosConfiguracion(18))
            odenarDirectorios.Add(RutaPrincipal.DatosConfiguracion(19))
            odenarDirectorios.Add(RutaPrincipal.DatosConfiguracion(20))
            ' If this fails, an empty tag is added instead, so every later value keeps its
            ' position.
            Try
                odenarDirectorios.Add(indiceActualParaOrdenDirectorios)

            Catch ex As Exception
                Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
                odenarDirectorios.Add("")
            End Try
            ' Entry 34 is the base folder at position 4.
            odenarDirectorios.Add(RutaPrincipal.DatosConfiguracion(34))
            ' File name at position 5: "_pdf" and spaces are removed, so "Factura 12_pdf" becomes
            ' "Factura12". A Nothing index throws here and is caught by the outer handler.
            odenarDirectorios.Add(indiceActualParaNombreArchivo.ToString().Replace("_pdf", "").Replace(" ", "") & "")
            ' Fills position 6, so that entry 218 lands at position 7, where the order keyword is
            ' read.
            odenarDirectorios.Add("")
            odenarDirectorios.Add(RutaPrincipal.DatosConfiguracion(218))

            odenarDirectorios.Add(archivoAProcesar)
            respuesta = Me.DefinirNombreDirectorio(odenarDirectorios)
            Dim espacio As String = ""
            ' When entry 127 is on and a file already exists at that path, every lowercase ".pdf"
            ' in the path is removed, e.g. "D:\Proc\A\x.pdf" becomes "D:\Proc\A\x". Replace is
            ' case-sensitive, so ".PDF" stays.
            If RutaPrincipal.DatosConfiguracion(127) AndAlso File.Exists(respuesta) Then
                respuesta = respuesta.Replace(".pdf", espacio)
            End If
        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", IndiceProcesado & "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
        Return respuesta
    End Function

End Class
