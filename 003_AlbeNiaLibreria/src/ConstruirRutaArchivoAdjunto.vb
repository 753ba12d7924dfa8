' Works out the attachment paths for an outgoing email from a file reference, resolving names
' against the folder in configuration entry 97 and returning them as a comma-separated string.
' When entry 327 holds an address, a PDF is inspected further: the XML name is read from its
' metadata, the PDF may be renamed to match it, and the XML path is appended. Plain names also get
' a fixed extra attachment, read from a configuration file. Failures are logged through
' ProcesarEventos and usually leave the path built so far.
Imports AlbeNia.BaseDatos

Public Class ConstruirRutaArchivoAdjunto
    Private ReadOnly EjecutarSelect As New EjecutarSelectSql
    Private ReadOnly LeerArchivo As New LeerArchivos
    Private ReadOnly ExtraerMetaData As New ExtraerMetaData
    Private ReadOnly Eventos As New ProcesarEventos

    Public Function ConstruirAdjunto(ByVal tipoAdjunto As String, ByVal indicesArchivo As String)
        Dim estadoEnvio As String = ""
        Try

            ' Only "Adjuntar PDF" is handled. Any other type returns an empty string, and
            ' exceptions here are only written to the console.
            Select Case tipoAdjunto
                Case "Adjuntar PDF"
                    estadoEnvio = VerificarArchivoPrincipalAdjunto(indicesArchivo)
            End Select

        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
        Return estadoEnvio
    End Function

    Public Function VerificarArchivoPrincipalAdjunto(ByVal indicesArchivo As String)
        Dim estadoEnvio As String = ""

        'Archivo principal que se adjuntara al correo ******************************************

        Dim archivoAdjuntar As String = indicesArchivo.Replace("_pdf", "")

        Dim ArchivoAdjuntoFijo = AgregarArchivoAdjuntoFijo()
        Dim nuevoRuta As String
        ' When the reference is not an existing file and is pipe-delimited, its fourth field is
        ' taken as the file name. Too few fields throw; this is logged and leaves the reference as
        ' it was.
        If System.IO.File.Exists(archivoAdjuntar) = False Then
            Try
                If indicesArchivo.Contains("|") Then
                    archivoAdjuntar = Split(archivoAdjuntar, "|")(3)
                End If
            Catch ex As Exception
                Eventos.ProcesarEventos(RutaPrincipal.EventoError, archivoAdjuntar, "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
            End Try
        End If

        nuevoRuta = ""
        ' There are three shapes. A comma list gives each name the folder and ".pdf", so "a,b"
        ' becomes ",<folder>\a.pdf,<folder>\b.pdf" with a leading comma. A name already holding
        ' .pdf or .csv is only joined to the folder. Anything else gets ".pdf" plus a comma and
        ' the fixed attachment, which may be empty.
        If archivoAdjuntar.Contains(",") Then
            Dim listaArchivo() As String = archivoAdjuntar.Split(",")
            For j = 0 To listaArchivo.Length - 1
                nuevoRuta &= "," & System.IO.Path.Combine(RutaPrincipal.DatosConfiguracion(97), listaArchivo(j)) & ".pdf"
            Next
        ElseIf archivoAdjuntar.Contains(".pdf") OrElse archivoAdjuntar.Contains(".csv") Then
            nuevoRuta = System.IO.Path.Combine(RutaPrincipal.DatosConfiguracion(97), archivoAdjuntar)
        Else
            nuevoRuta = System.IO.Path.Combine(RutaPrincipal.DatosConfiguracion(97), archivoAdjuntar) & ".pdf," & ArchivoAdjuntoFijo
        End If

        If RutaPrincipal.DatosConfiguracion(327).ToString().Contains("@") Then
            Try

                ' Either the path as built or its space-free form must exist, and the path must
                ' contain ".pdf". The space-free form is used from here on.
                If (System.IO.File.Exists(nuevoRuta) OrElse System.IO.File.Exists(nuevoRuta.Replace(" ", ""))) AndAlso nuevoRuta.ToLower.Contains(".pdf") Then
                    nuevoRuta = nuevoRuta.Replace(" ", "").Trim()

                    Dim valorList As ArrayList = ExtraerMetaData.ExtraerMetadata(nuevoRuta)
                    ' Metadata item 3 is split on ")", and the first segment holding "NombreXML:"
                    ' gives the name after the colon. When no segment matches, the name stays
                    ' empty.
                    Dim datosXML() As String = valorList(3).trim.ToString.Split(")")
                    Dim nombreXml As String = ""

                    For i = 0 To datosXML.Length - 1
                        If datosXML(i).Trim.Contains("NombreXML:") Then
                            nombreXml = datosXML(i).Trim.Split(":")(1).Trim
                            Exit For
                        End If
                    Next

                    ' Entry 349 turns on renaming. If the XML exists in the folder, the PDF is
                    ' moved within its own directory under the XML's name with .pdf. A
                    ' MoverArchivo result other than "0" is logged as an error.
                    If RutaPrincipal.DatosConfiguracion(349) AndAlso System.IO.File.Exists(System.IO.Path.Combine(RutaPrincipal.DatosConfiguracion(97), nombreXml)) Then
                        Dim directorio As String = System.IO.Path.GetDirectoryName(nuevoRuta)
                        Dim nuevoNombreArchivo As String = System.IO.Path.GetFileName(nombreXml).Replace(".xml", ".pdf")

                        Dim rutaDestino As String = System.IO.Path.Combine(directorio, nuevoNombreArchivo)


                        Dim fecha As String = MoverYEliminarArchivos.MoverArchivo(nuevoRuta, rutaDestino)

                        nuevoRuta = rutaDestino

                        If Not fecha = "0" Then
                            Eventos.ProcesarEventos(RutaPrincipal.EventoError, nuevoRuta, "_ _ _ _", "", fecha, rutaDestino, "", "", "", "", "", "")
                        End If
                    End If
                    ' The XML path is appended whether or not the rename happened.
                    nuevoRuta = nuevoRuta & "," & System.IO.Path.Combine(RutaPrincipal.DatosConfiguracion(97), nombreXml)

                    Eventos.ProcesarEventos("Factura Electronica", estadoEnvio, archivoAdjuntar & "_ _ _ _", "", nuevoRuta, "", "", "", "", "", "", "")
                End If

            Catch ex As Exception
                Eventos.ProcesarEventos(RutaPrincipal.EventoError, nuevoRuta, "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
            End Try
        End If

        estadoEnvio = nuevoRuta

        Return estadoEnvio

    End Function

    ''' <summary>
    ''' Returns the whole text of the fixed-attachment file, or an empty string when the file is
    ''' missing or cannot be read.
    ''' </summary>
    Private Function AgregarArchivoAdjuntoFijo()
        Dim archivoAdjunto As String = ""

        Try
            'Obtenemos la ruta del fichero de texto.
            If System.IO.File.Exists(RutaPrincipal.RutaConfigOMensajeArchivoAdjuntoFijo) Then
                archivoAdjunto = LeerArchivo.LeerArchivoString(RutaPrincipal.RutaConfigOMensajeArchivoAdjuntoFijo)
            End If
        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try

        Return archivoAdjunto

    End Function
End Class
