' Wraps an injected HttpClient with helpers that send GET and POST requests to relative URLs and
' turn JSON response bodies into typed values. Each blocking method waits on its Async counterpart
' through GetAwaiter().GetResult, so both paths follow the same steps: build the content, send the
' request, check the status code, then deserialize through DeserializeResponseContentAsync. A
' missing client or a non-success status gives the result type's default value instead of an
' exception, except where the HttpClient call itself throws.
Imports System.Net.Http
Imports System.Text
Imports System.Text.Json

Public Class ConsumirRESTApi
    ''' <summary>
    ''' Every public method checks this for Nothing first and returns its result type's default, so
    ''' building the object with Nothing makes every call do nothing instead of failing.
    ''' </summary>
    Private ReadOnly httpClient As HttpClient

    Public Sub New(httpClient As HttpClient)
        Me.httpClient = httpClient
    End Sub

    ''' <summary>
    ''' Blocks until the async GET finishes; for a value type such as Integer, a failed request
    ''' returns 0, which looks the same as a real zero.
    ''' </summary>
    Public Function GetContent(Of T)(relativeUrl As String) As T
        If httpClient Is Nothing Then Return Nothing
        Return GetContentAsync(Of T)(relativeUrl).GetAwaiter.GetResult
    End Function

    ''' <summary>
    ''' Returns the raw body without JSON parsing; unlike GetContent, a non-success status comes
    ''' back as the exception GetStringAsync throws, not as Nothing.
    ''' </summary>
    Public Function GetContentString(relativeUrl As String) As String
        If httpClient Is Nothing Then Return Nothing
        Return httpClient.GetStringAsync(relativeUrl).ConfigureAwait(False).GetAwaiter().GetResult()
    End Function

    ''' <summary>
    ''' True only for a 2xx status; the response body is never read.
    ''' </summary>
    Public Function PostContentNoReturn(Of T)(relativeUrl As String, content As T) As Boolean

        If httpClient Is Nothing Then Return False
        Return PostContentNoReturnAsync(relativeUrl, content).GetAwaiter.GetResult
    End Function

    Public Function PostContent(Of TContent, TResult)(relativeUrl As String, content As TContent) As TResult
        If httpClient Is Nothing Then Return Nothing
        Return PostContentAsync(Of TContent, TResult)(relativeUrl, content).GetAwaiter.GetResult
    End Function

    Public Function PostByteArray(Of TResult)(relativeUrl As String, content As Byte()) As TResult
        If httpClient Is Nothing Then Return Nothing
        Return PostByteAarraytAsync(Of TResult)(relativeUrl, content).GetAwaiter.GetResult
    End Function

    Private Function StringifyJsonifyContent(Of T)(content As T)
        Dim serialized = JsonSerializer.Serialize(Of T)(content)
        ' Serializes with default JsonSerializer options and labels the body as UTF-8 text/json.
        Return New StringContent(serialized, Encoding.UTF8, mediaType:="text/json")
    End Function

    Private Function StringifyJsonifyString(content As String, mediaType As String)
        Return New StringContent(content, Encoding.UTF8, mediaType)
    End Function

    ''' <summary>
    ''' Sends the string unchanged under the caller's media type, but still parses the reply as JSON
    ''' into TResult.
    ''' </summary>
    Public Async Function PostContentStringAsync(Of TResult)(relativeUrl As String, content As String, Optional mediaType As String = "text/plain") As Task(Of TResult)
        If httpClient Is Nothing Then Return Nothing
        Dim stringContent As StringContent = StringifyJsonifyString(content, mediaType)
        Dim responseMessage As HttpResponseMessage = Await httpClient.PostAsync(relativeUrl, stringContent).ConfigureAwait(False)
        If responseMessage.IsSuccessStatusCode Then
            Return Await DeserializeResponseContentAsync(Of TResult)(responseMessage)
        Else
            Return Nothing
        End If
    End Function

    Private Shared Async Function DeserializeResponseContentAsync(Of T)(responseMessage As HttpResponseMessage) As Task(Of T)
        ' Reads the whole body into memory before parsing; an empty body makes Deserialize throw,
        ' while a literal null body gives Nothing.
        Dim responseString = Await responseMessage.Content.ReadAsStringAsync()
        Return JsonSerializer.Deserialize(Of T)(responseString)
    End Function

    Public Async Function GetContentAsync(Of T)(relativeUrl As String) As Task(Of T)
        If httpClient Is Nothing Then Return Nothing
        ' ConfigureAwait(False) lets the continuation run without the captured context, which
        ' matters because the blocking wrappers wait on this task.
        Dim responseMessage As HttpResponseMessage = Await httpClient.GetAsync(relativeUrl).ConfigureAwait(False)
        If responseMessage.IsSuccessStatusCode Then
            Return Await DeserializeResponseContentAsync(Of T)(responseMessage)
        Else
            Return Nothing
        End If
    End Function

    Public Async Function PostContentNoReturnAsync(Of T)(relativeUrl As String, content As T) As Task(Of Boolean)
        If httpClient Is Nothing Then Return False

        Dim stringContent As StringContent = StringifyJsonifyContent(content)
        Dim responseMessage As HttpResponseMessage = Await httpClient.PostAsync(relativeUrl, stringContent).ConfigureAwait(False)
        Return responseMessage.IsSuccessStatusCode
    End Function

    ''' <summary>
    ''' For endpoints that echo back the posted type, this forwards to the two-type overload with T
    ''' in both roles.
    ''' </summary>
    Public Async Function PostContentAsync(Of T)(relativeUrl As String, content As T) As Task(Of T)
        If httpClient Is Nothing Then Return Nothing
        Return Await PostContentAsync(Of T, T)(relativeUrl, content).ConfigureAwait(False)
    End Function

    Public Async Function PostContentAsync(Of TContent, TResult)(relativeUrl As String, content As TContent) As Task(Of TResult)
        If httpClient Is Nothing Then Return Nothing
        ' Using disposes the request content once posting and deserializing finish, on either
        ' status branch.
        Using stringContent As StringContent = StringifyJsonifyContent(content)
            Dim responseMessage As HttpResponseMessage = Await httpClient.PostAsync(relativeUrl, stringContent).ConfigureAwait(False)
            If responseMessage.IsSuccessStatusCode Then
                Return Await DeserializeResponseContentAsync(Of TResult)(responseMessage)
            Else
                Return Nothing
            End If
        End Using
    End Function
    Public Async Function PostByteAarraytAsync(Of TResult)(relativeUrl As String, content As Byte()) As Task(Of TResult)
        If httpClient Is Nothing Then Return Nothing
        ' The bytes go out without a Content-Type set here, yet the reply is still parsed as JSON.
        Using bytesContent = New ByteArrayContent(content)
            Dim responseMessage As HttpResponseMessage = Await httpClient.PostAsync(relativeUrl, bytesContent).ConfigureAwait(False)
            If responseMessage.IsSuccessStatusCode Then
                Return Await DeserializeResponseContentAsync(Of TResult)(responseMessage)
            Else
                Return Nothing
            End If
        End Using
    End Function
End Class
