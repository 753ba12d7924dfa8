''' <summary>
''' Fills a subject template by splitting the pipe-delimited mail data into fields and passing them
''' to String.Format as arguments {0} through {24}. On any failure the error is logged and the
''' template is returned unformatted.
''' </summary>
Public Class ConstruirAsunto
    Private ReadOnly Eventos As New ProcesarEventos
    Public Function ConstruirAsunto(ByVal mensaje As String, ByVal datosCorreos As String)
        Try
            Dim parametros() As String = Split(datosCorreos, "|")

            Dim list As New ArrayList

            For i As Integer = 0 To parametros.Length - 1
                list.Add(parametros(i))
            Next
            ' Pads the list so at least 25 arguments exist. With 3 fields the loop runs from 2 to
            ' 24, adding 23 blanks for 26 items. Fields beyond the 25th are ignored.
            For i As Integer = parametros.Length - 1 To 24
                list.Add("")
            Next

            Return String.Format(mensaje, list.Item(0), list.Item(1), list.Item(2), list.Item(3), list.Item(4), list.Item(5), list.Item(6), list.Item(7), list.Item(8), list.Item(9), list.Item(10), list.Item(11),
                                                     list.Item(12), list.Item(13), list.Item(14), list.Item(15), list.Item(16), list.Item(17), list.Item(18), list.Item(19), list.Item(20), list.Item(21), list.Item(22), list.Item(23), list.Item(24))

        Catch ex As Exception
            Eventos.ProcesarEventos("Error", ex.Message, ex.StackTrace, "", "", "", "", "", "", "", "", "")
            Return mensaje
        End Try

    End Function
End Class
