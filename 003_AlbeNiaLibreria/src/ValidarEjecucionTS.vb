''' <summary>
''' Decides whether a file may be processed. When configuration entry 310 is true, the file name's
''' text before the first underscore must equal the user running the process, so usr01_lote.txt
''' needs user usr01. Otherwise everything is allowed.
''' </summary>
Public Class ValidarEjecucionTS
    Public Function ValidarEjecucionEnTS(archivo As String)

        Dim permitirProceso As Boolean = False
        ' Any failure, such as entry 310 not converting to Boolean, leaves the answer False.
        Try
            Dim validadValor As Boolean = CBool(DatosConfiguracion(310))

            If validadValor Then
                Dim nombreArchivo As String = System.IO.Path.GetFileName(archivo)
                Dim valorExtraido As String = nombreArchivo.SafeSubstring(0, nombreArchivo.IndexOf("_")).Trim()
                Dim proceso As String = BuscarUsuarioEjecucion.GetProcessUserName()

                If valorExtraido = proceso Then
                    permitirProceso = True
                End If
            Else
                permitirProceso = True
            End If

        Catch ex As Exception

        End Try

        Return permitirProceso
    End Function
End Class
