''' <summary>
''' Assembles the positional parameter list that EnviarCorreo reads, from the raw mail data, the
''' index fields and the mail configuration array. For send types 1 to 5 and 7, it first reshapes
''' the configured message: one of its first two lines becomes the subject data, the lines from the
''' third on become the body template, and selected index fields become the body data. It then
''' builds a link path when sinAdjunto is set and fills the subject and body templates after
''' character cleanup. Finally it copies configuration values into fixed positions, choosing the
''' source address between configuration item 267 and the mail data.
''' </summary>
Public Class OrdenarParametrosEnvio

    Public Function OrdenarParametrosParaEnvio(ByVal datosCorreo As String, ByVal indicesParaNombreArchivo As String, ByVal configuracionCorreo As String(), ByVal datosParaProcesamiento As String, ByVal tipoEnvio As Integer, ByVal sinAdjunto As Boolean) As List(Of String)

        Dim listParametrosEnvio As New List(Of String)
        Dim DatosSplit As String()
        ' Fields are separated by "|-|": field 0 is the source address, 1 the subject data and 2
        ' the body data, so at least three fields are needed.
        DatosSplit = Split(datosCorreo, "|-|")

        Dim rutaSinAdjunto As String = ""

        ' Other types keep the subject and body data from datosCorreo as given and leave the
        ' message template untouched.
        If (tipoEnvio = 1 Or tipoEnvio = 2 Or tipoEnvio = 3 Or tipoEnvio = 4 Or tipoEnvio = 5 Or tipoEnvio = 7) Then

            Dim mensajeSplit As String()
            ' The message splits on CR when it has CRLF breaks, otherwise on "&". With CR
            ' splitting, every later part keeps its leading LF.
            If (configuracionCorreo(12).ToString.Contains(vbCrLf)) Then
                mensajeSplit = configuracionCorreo(12).ToString.Split(vbCr) 'No saca el primer salto de carro y saca el ultimo cuando no hay salto
            Else
                mensajeSplit = configuracionCorreo(12).ToString.Split("&")
            End If

            ' Needs at least five "|" fields. A blank field 1 picks message part 0 as subject
            ' data; otherwise part 1 is picked.
            Dim indice As String() = Split(indicesParaNombreArchivo, "|")
            '\Corre asunto
            If indice(1).Trim = "" Then
                DatosSplit(1) = mensajeSplit(0)
            Else
                DatosSplit(1) = mensajeSplit(1) '#Asunto 1 = Linea 2 '#Infinito
            End If

            '\Corta Primera Linea
            Dim cuerpoContinuar As String = ""
            ' Parts 0 and 1 are both dropped from the body, whichever one became the subject. For
            ' example, "Asunto A&Asunto B&Hola&Adios" gives the body "Hola" CRLF "Adios" CRLF.
            For vic As Integer = 2 To mensajeSplit.Length - 1 '#La primer linea la corta y deja el resto de lineas
                cuerpoContinuar = cuerpoContinuar & mensajeSplit(vic) & vbCrLf
            Next
            ' Writing back into configuracionCorreo(12) also changes the caller's array, so a
            ' repeated call on the same array cuts two more lines. The body data becomes index
            ' fields 3, 2 and 4 joined by "|"; for example "a|b|c|d|e" gives "d|c|e".
            configuracionCorreo(12) = cuerpoContinuar
            '\|Fin cambios
            DatosSplit(2) = indice(3) & "|" & indice(2) & "|" & indice(4)

        End If


        If (sinAdjunto = True) Then
            Dim construirAdjuntoEnlace As New ConstruirRutaArchivoAdjunto
            ' The path depends on the attachment type in configuracionCorreo(14) and the index
            ' fields; it fills position 16 and the RUTAPDF placeholder.
            rutaSinAdjunto = construirAdjuntoEnlace.ConstruirAdjunto(configuracionCorreo(14), indicesParaNombreArchivo.ToString)

        End If

        Dim construirAsunto As New ConstruirAsunto 'tmpAsunto
        ' Characters listed in the cleanup file are removed from the data before it is merged into
        ' the subject template.
        Dim asuntoEmail As String = construirAsunto.ConstruirAsunto(configuracionCorreo(10), QuitarCaracteres.QuitarCaracteresDesdeArchivo(RutaPrincipal.RutaConfigOQuitarCaracteres, DatosSplit(1)))

        Dim construirMensaje As New ConstruirCuerpoMensaje
        Dim aCuerpoEmail As String = construirMensaje.ConstruirBodyEmail(configuracionCorreo(12), QuitarCaracteres.QuitarCaracteresDesdeArchivo(RutaPrincipal.RutaConfigOQuitarCaracteres, DatosSplit(2)))
        ' "@fecha" becomes today's date in the current culture's short format.
        aCuerpoEmail = aCuerpoEmail.Replace("@fecha", DateTime.Now.ToShortDateString)

        ' RUTAPDF is replaced only for the two link types; the path still goes to position 16 for
        ' any type.
        If (configuracionCorreo(14) = "Link a PDF" Or configuracionCorreo(14) = "Link a PDF Encriptado") Then
            aCuerpoEmail = aCuerpoEmail.Replace("RUTAPDF", rutaSinAdjunto)
        End If

        listParametrosEnvio.Add(configuracionCorreo(0)) 'Tipo"Todo" | - |
        listParametrosEnvio.Add(configuracionCorreo(1)) 'Usuario
        listParametrosEnvio.Add(configuracionCorreo(2)) 'Contraseña
        listParametrosEnvio.Add(configuracionCorreo(3)) 'NombreRemitente
        listParametrosEnvio.Add(configuracionCorreo(4)) 'Mail259
        listParametrosEnvio.Add(configuracionCorreo(5)) 'NombreReceptor
        listParametrosEnvio.Add(configuracionCorreo(6)) 'Host
        listParametrosEnvio.Add(configuracionCorreo(7)) 'Puerto
        listParametrosEnvio.Add(configuracionCorreo(8)) 'Seguro
        listParametrosEnvio.Add(configuracionCorreo(9)) 'Tiempo Espera Respuesta 0
        listParametrosEnvio.Add(asuntoEmail) 'asunto | Asunto
        listParametrosEnvio.Add(configuracionCorreo(11)) 'copia | Copia:
        listParametrosEnvio.Add(aCuerpoEmail) 'mensaje | Mensaje:
        listParametrosEnvio.Add(configuracionCorreo(13)) 'requiereRrespuesta | Requiere respuesta:
        listParametrosEnvio.Add(configuracionCorreo(14)) 'TipoAdjunto | Tipo Adjunto:
        ' Position 15 is always empty.
        listParametrosEnvio.Add("") 'listaAdjuntos | Lista Adjuntos:
        listParametrosEnvio.Add(rutaSinAdjunto) 'SinAdjunto | Sin Adjunto (HTML):
        ' Configuration item 267, when set, overrides the source address from datosCorreo unless
        ' that field is "-", in which case "-" itself is passed on.
        If (DatosConfiguracion.Item(267) <> "") Then
            If DatosSplit(0) <> "-" Then
                listParametrosEnvio.Add(DatosConfiguracion.Item(267)) 'FuenteCorreo | Fuente | - |     '#Mientras no este la inicacion poder entrar
            Else
                listParametrosEnvio.Add(DatosSplit(0)) 'FuenteCorreo | Fuente | - |
            End If
        Else
            listParametrosEnvio.Add(DatosSplit(0)) 'FuenteCorreo | Fuente | - |
        End If
        ' Positions 18 to 21 hold the processing data, an empty entry, and configuration values 16
        ' and 17. EnviarCorreo reads position 20 as high priority and 21 as deleting attachments
        ' after sending.
        listParametrosEnvio.Add(datosParaProcesamiento)
        listParametrosEnvio.Add("")
        listParametrosEnvio.Add(configuracionCorreo(16))
        listParametrosEnvio.Add(configuracionCorreo(17))

        Return listParametrosEnvio
    End Function

End Class
