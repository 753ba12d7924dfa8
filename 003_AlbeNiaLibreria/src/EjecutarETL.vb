' Inserts generated header lines into text records just ahead of a marker string from
' configuration entry 16. The multi-line entry 323 supplies the field labels, a date-line prefix
' and optional extra fields. ModificarCamposENR pairs each record with a pipe-delimited tag string
' and can add a computed date line from ModificarFechaCalculada and a shortened link from
' UrlCalculada. UrlCalculada builds a Base64 payload from entry 51 and posts it to a shortening
' service. Each method catches its own exceptions and returns whatever result it holds at that
' point.
Imports System.Web.Script.Serialization
Imports System.Net
Imports Newtonsoft.Json
Imports System.Text.Json
Imports System.Text
Imports System.IO

Public Class EjecutarETL
    Dim ConvertirFecha As New ConvertirFechas
    ''' <summary>
    ''' Works on datosENR in place, and tagsAModificar(i) supplies the values for datosENR(i), so
    ''' the two lists must line up index by index. An empty entry 323 leaves the records untouched.
    ''' On an exception, records replaced before the failure stay replaced and the same list is
    ''' returned.
    ''' </summary>
    Function ModificarCamposENR(ByVal datosENR As ArrayList, ByVal tagsAModificar As ArrayList)
        Dim ResultadoFuncion As New ArrayList
        If Not RutaPrincipal.DatosConfiguracion(323) = "" Then
            Dim truefalse As Boolean = False

            Try
                Dim uno As String = "@DATEG  " & Date.Now.ToString("yyyy-MM-dd") & " " & Date.Now.ToString("HH:mm:ss")
                ' Splitting on CR alone keeps the LF of each CRLF, so element 3 begins with a line
                ' break and the prefix plus today's date start a new line after the last field.
                Dim dos As String = RutaPrincipal.DatosConfiguracion(323).ToString.Split(Chr(13))(3) & Date.Now.ToString("yyyy-MM-dd")
                Dim tresXX As String = ""
                For i = 0 To tagsAModificar.Count - 1 Step 1
                    tresXX = ""
                    Dim tag As String() = tagsAModificar(i).ToString.Split("|")
                    Dim nombreCampos() As String = Strings.Split(Strings.Split(RutaPrincipal.DatosConfiguracion(323).ToString, vbCrLf)(1), ",")
                    For n = 0 To tag.Length - 1 Step 1
                        ' With labels "@A ,@B " and tag "x|y" this builds CRLF "@A " x' CRLF "@B "
                        ' y', where x' and y' are the values returned by
                        ' ConvertirFechaAFormatoAlbeNia.
                        tresXX = tresXX & vbCrLf & nombreCampos(n) & ConvertirFecha.ConvertirFechaAFormatoAlbeNia(tag(n), truefalse)
                    Next
                    ' Lines from index 4 on name optional extras: a FechaCalculada line replaces
                    ' CamposAdicionales, and a UrlCalculada line appends to it on a new line.
                    If Strings.Split(RutaPrincipal.DatosConfiguracion(323).ToString, vbCrLf).Count > 4 Then
                        Dim CamposAdicionales As String = ""
                        For j = 4 To Strings.Split(RutaPrincipal.DatosConfiguracion(323).ToString, vbCrLf).Count - 1 Step 1
                            If Strings.Split(RutaPrincipal.DatosConfiguracion(323).ToString, vbCrLf)(j).Contains("FechaCalculada") Then
                                CamposAdicionales = ModificarFechaCalculada(tag)
                            End If
                            If Strings.Split(RutaPrincipal.DatosConfiguracion(323).ToString, vbCrLf)(j).Contains("UrlCalculada") Then
                                CamposAdicionales = CamposAdicionales + (vbCrLf & UrlCalculada(datosENR))
                            End If

                        Next
                        tresXX = uno + tresXX + dos + vbCrLf + CamposAdicionales + vbCrLf & RutaPrincipal.DatosConfiguracion(16)
                    Else
                        tresXX = uno + tresXX + dos + vbCrLf & RutaPrincipal.DatosConfiguracion(16)
                    End If
                    ' The entry 16 marker is appended back at the end of the block, so after the
                    ' replacement it still closes the inserted text.
                    datosENR(i) = datosENR(i).ToString.Replace(RutaPrincipal.DatosConfiguracion(16), tresXX)
                Next
                ResultadoFuncion = datosENR
            Catch ex As Exception
                ResultadoFuncion = datosENR
            End Try


        Else
            ResultadoFuncion = datosENR
        End If
        Return ResultadoFuncion
    End Function
    ''' <summary>
    ''' Single-record form: only datosENR(0) gets the block, built from one pipe-delimited tag
    ''' string, and no FechaCalculada or UrlCalculada lines are added.
    ''' </summary>
    Function ModificarCamposENRFEVP(ByVal datosENR As ArrayList, ByVal tagsAModificar As String)
        Dim ResultadoFuncion As New ArrayList
        If Not RutaPrincipal.DatosConfiguracion(323) = "" Then
            Dim truefalse As Boolean = False

            Try
                Dim uno As String = "@DATEG  " & Date.Now.ToString("yyyy-MM-dd") & " " & Date.Now.ToString("HH:mm:ss")
                Dim dos As String = RutaPrincipal.DatosConfiguracion(323).ToString.Split(Chr(13))(3) & Date.Now.ToString("yyyy-MM-dd")
                Dim tresXX As String = ""
                tresXX = ""

                Dim tag As String() = tagsAModificar.ToString.Split("|")
                Dim nombreCampos() As String = Strings.Split(Strings.Split(RutaPrincipal.DatosConfiguracion(323).ToString, vbCrLf)(1), ",")
                For n = 0 To tag.Length - 1 Step 1
                    tresXX = tresXX & vbCrLf & nombreCampos(n) & ConvertirFecha.ConvertirFechaAFormatoAlbeNia(tag(n), truefalse)
                Next


                tresXX = uno + tresXX + dos + vbCrLf & RutaPrincipal.DatosConfiguracion(16)
                datosENR(0) = datosENR(0).ToString.Replace(RutaPrincipal.DatosConfiguracion(16), tresXX)

                ResultadoFuncion = datosENR
            Catch ex As Exception
                ResultadoFuncion = datosENR
            End Try


        Else
            ResultadoFuncion = datosENR
        End If
        Return ResultadoFuncion
    End Function

    Function ModificarFechaCalculada(ByVal tag As String())
        Dim ResultadoFuncion As String = ""
        Try
            Dim nombresFechas As String() = Strings.Split(Strings.Split(RutaPrincipal.DatosConfiguracion(323).ToString, vbCrLf)(4).Replace("FechaCalculada=", ""), "|")
            If nombresFechas(2) = "-" Then
                ResultadoFuncion = nombresFechas(0) & " " & DateSerial(Year(tag(1)), Month(tag(1)), Day(tag(1)) - nombresFechas(1)).ToString("yyyy-MM-dd")
            Else
                ResultadoFuncion = nombresFechas(0) & " " & DateSerial(Year(tag(1)), Month(tag(1)), Day(tag(1)) + nombresFechas(1)).ToString("yyyy-MM-dd")

            End If
        Catch ex As Exception

        End Try

        Return ResultadoFuncion
    End Function
    Function UrlCalculada(ByVal datosENR As ArrayList)
        Dim ResultadoFuncion As String = ""
        Try
            Dim nombresFechas As String() = Strings.Split(Strings.Split(RutaPrincipal.DatosConfiguracion(323).ToString, vbCrLf)(5).Replace("UrlCalculada=", ""), "|")
            Dim datosApi = Strings.Split(RutaPrincipal.DatosConfiguracion(51).ToString, vbCrLf)
            Dim ENR As String() = Strings.Split(datosENR(0).ToString, vbCrLf)
            Dim traspasoJson As String = datosApi(1).Replace("Json=", "")
            ' Each non-empty placeholder in the template is replaced by the first line of
            ' datosENR(0) that contains it, with the placeholder removed and the rest trimmed.
            For i = 1 To nombresFechas.Length - 1 Step 1
                For j = 0 To ENR.Length - 1 Step 1
                    If ENR(j).Contains(nombresFechas(i)) AndAlso Not nombresFechas(i) = "" Then
                        traspasoJson = traspasoJson.Replace(nombresFechas(i), ENR(j).Replace(nombresFechas(i), "").Trim)
                        Exit For
                    End If
                Next
            Next
            ' ASCIIEncoding turns non-ASCII characters into '?' before the Base64 step.
            Dim traspasoB64 As String = Convert.ToBase64String(New ASCIIEncoding().GetBytes(traspasoJson))
            ' From here on, any exception leaves this long URL, without the label, as the return
            ' value.
            ResultadoFuncion = datosApi(0).Replace("Url=", "") & traspasoB64

            ' declarado en la configuración url
            Dim urlcorta As String = datosApi(2).Replace("UrlCorta=", "")

            Dim token As String = datosApi(3).Replace("Token=", "")

            Dim jsonCodificado = "{" & "url:" & ResultadoFuncion & "}"
            Dim Respuesta As String = ""
            Dim array As Byte() = (New UTF8Encoding).GetBytes(jsonCodificado)

            Dim request As HttpWebRequest = HttpWebRequest.Create(urlcorta)
            request.Method = "POST"
            request.ContentLength = array.Length
            request.ContentType = "application/json"
            request.Headers.Add("x-api-key", token)

            Try
                Using dataStream As Stream = request.GetRequestStream()
                    dataStream.Write(array, 0, array.Length)
                    dataStream.Close()

                    Dim response As WebResponse = request.GetResponse()
                    Dim stream As Stream = response.GetResponseStream()
                    Using reader = New StreamReader(stream)

                        Respuesta = reader.ReadToEnd
                    End Using
                End Using
            Catch ex As Exception
                ' A failed request puts the exception text in Respuesta, which is then parsed like
                ' a normal reply.
                Respuesta = ex.Message
            End Try

            Dim diccionario As Object = JsonConvert.DeserializeObject(Respuesta)
            ' The parsed reply is read late-bound, and its "data" member follows the label to form
            ' the extra line.
            ResultadoFuncion = nombresFechas(0) & " " & diccionario("data")

        Catch ex As Exception
            Dim msms As String = ""
        End Try

        Return ResultadoFuncion
    End Function
End Class
