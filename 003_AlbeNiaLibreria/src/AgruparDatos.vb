''' <summary>
''' Collects, for each identifier in a list, all input lines that contain it, joined into one
''' string, so the result has one entry per identifier in the same order.
''' </summary>
Public Class AgruparDatos
    Dim Eventos As New ProcesarEventos
    Public Function AgruparDatosRepetidos(datosIndividuales As ArrayList, identificadoresUnicos As ArrayList, separador As String, posicion As Integer)
        Dim datosAgrupadosTemp As New ArrayList
        If (identificadoresUnicos.Count = 0) Then
            datosAgrupadosTemp = datosIndividuales
        End If
        Try
            datosAgrupadosTemp = AgruarDatosRepetidosArchivos(datosIndividuales, identificadoresUnicos, separador, posicion)
        Catch ex As Exception
            ' Failures are logged through ProcesarEventos rather than rethrown to the caller.
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try

        Return datosAgrupadosTemp
    End Function
    Private Function AgruarDatosRepetidosArchivos(datosIndividuales As ArrayList, identificadoresUnicos As ArrayList, separador As String, posicion As Integer)
        Dim datosAgrupadosTemp As New ArrayList
        For i = 0 To identificadoresUnicos.Count - 1
            datosAgrupadosTemp.Add(BuscarIndiceEnCadena(datosIndividuales, identificadoresUnicos(i)))
        Next
        Return datosAgrupadosTemp
    End Function
    Private Function BuscarIndiceEnCadena(datosIndividuales As ArrayList, identifiador As String)
        Dim documentoFacturaLinea As String = ""
        For i = 0 To datosIndividuales.Count - 1
            ' Matching is by substring, so identifier "12" also picks up lines containing "123".
            ' Matches are concatenated with no separator, and an identifier with no match yields
            ' an empty string.
            If (datosIndividuales(i).ToString.Contains(identifiador)) Then
                documentoFacturaLinea = documentoFacturaLinea & datosIndividuales(i)
            End If
        Next
        Return documentoFacturaLinea
    End Function
End Class
