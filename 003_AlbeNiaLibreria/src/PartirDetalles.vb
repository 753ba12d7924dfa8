''' <summary>
''' Splits and reassembles detail lines of text. PartirDetalleDocumento trims the line, splits it on
''' partirPor (a space by default) and keeps only the trimmed non-empty pieces, so "A  B " gives "A"
''' and "B". GenerarCadena joins the items from indiceInicial through Count minus indiceFinal, each
''' preceded by a space; five items with 1 and 2 give the items at positions 1 to 3. PartirFormFeed
''' puts a lone form-feed entry before each line that contained one, and removes that character from
''' the line.
''' </summary>
Public Class PartirDetalles
    Public Function PartirDetalleDocumento(lineaDetalle As String, Optional partirPor As String = " ")
        Dim AsingarCampos As New ArrayList
        Try
            Dim Campos As String() = Split(lineaDetalle.Trim, partirPor)
            For camIndex As Integer = 0 To Campos.Length - 1
                If Campos(camIndex).Trim <> "" Then
                    AsingarCampos.Add(Campos(camIndex).Trim)

                End If
            Next

        Catch ex As Exception

        End Try
        Return AsingarCampos
    End Function
    Public Function GenerarCadena(indiceInicial As Integer, indiceFinal As Integer, detalleUnico As ArrayList)
        Dim cadenaUnica As String = ""
        For count As Integer = indiceInicial To detalleUnico.Count - indiceFinal
            cadenaUnica = cadenaUnica & " " & detalleUnico.Item(count)
        Next
        Return cadenaUnica
    End Function
    Function PartirFormFeed(datosProcesar As ArrayList) As ArrayList
        Dim LineasConFormFeed As New ArrayList
        For index As Integer = 0 To datosProcesar.Count - 1
            If datosProcesar(index).ToString.Contains(ChrW(12)) Then
                LineasConFormFeed.Add(ChrW(12))
                LineasConFormFeed.Add(datosProcesar(index).ToString.Replace(ChrW(12), ""))
            Else
                LineasConFormFeed.Add(datosProcesar(index))
            End If
        Next
        Return LineasConFormFeed

    End Function
End Class
