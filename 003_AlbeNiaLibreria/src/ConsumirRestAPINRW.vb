' Sends JSON bodies by HTTP POST and returns the response body as text. POST appends the fixed
' path "/api/1.0/staterow" to a base URL, while POSTCompleto posts to the URL as given; both
' otherwise build the request the same way. No exception reaches the caller: its message replaces
' the response, so an error text and a reply are both plain strings.
Imports System.Net
Imports System.IO
Imports System.Text

''' <summary>
''' Consumir un servicio REST
''' </summary>
Public Class ConsumirRestAPINRW

    Public Function POST(ByVal url As String, ByVal jsonContent As String)

        url = url & "/api/1.0/staterow"
        Dim jsonResponse As String = ""
        ' Sets TLS 1.2 process-wide through ServicePointManager, so later requests in the
        ' application use it too.
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
        Dim request = DirectCast(WebRequest.Create(url), HttpWebRequest)
        request.Method = "POST"
        Dim encoding = New UTF8Encoding()
        ' ContentLength is the UTF-8 byte count, not the character count: "ñ" counts as 2.
        Dim byteArray As Byte() = encoding.GetBytes(jsonContent)
        request.ContentLength = byteArray.Length
        request.ContentType = "application/json"

        Try
            Dim dataStream As Stream = request.GetRequestStream()
            dataStream.Write(byteArray, 0, byteArray.Length)
            dataStream.Close()
            ' A non-success status makes GetResponse throw a WebException, so its message, not the
            ' server body, is returned.
            Dim response As WebResponse = DirectCast(request.GetResponse(), HttpWebResponse)

            dataStream = response.GetResponseStream()
            Dim reader = New StreamReader(dataStream)
            jsonResponse = reader.ReadToEnd()

        Catch ex As Exception
            jsonResponse = ex.Message
        End Try

        Return jsonResponse
    End Function

    Public Function POSTCompleto(ByVal url As String, jsonContent As String) As String
        Dim jsonResponse As String = ""
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
        ' Unlike POST, no path is appended; the caller supplies the full endpoint.
        Dim request = DirectCast(WebRequest.Create(url), HttpWebRequest)
        request.Method = "POST"
        Dim encoding = New UTF8Encoding()
        Dim byteArray As Byte() = encoding.GetBytes(jsonContent)
        request.ContentLength = byteArray.Length
        request.ContentType = "application/json"

        Try
            Dim dataStream As Stream = request.GetRequestStream()
            dataStream.Write(byteArray, 0, byteArray.Length)
            dataStream.Close()
            Dim response As WebResponse = DirectCast(request.GetResponse(), HttpWebResponse)

            dataStream = response.GetResponseStream()
            Dim reader = New StreamReader(dataStream)
            jsonResponse = reader.ReadToEnd()

        Catch ex As Exception
            jsonResponse = ex.Message
        End Try

        Return jsonResponse
    End Function

End Class
