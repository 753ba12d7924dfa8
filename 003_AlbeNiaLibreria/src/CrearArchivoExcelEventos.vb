' Chooses the event report kind from the fifth part of configuration entry 278 and hands off to
' the simple or grouped Excel writer.
Imports AlbeNia.BaseDatos

Public Class CrearArchivoExcelEventos

    Sub EscribirEventosAExcel(ByVal nombreArchivoProcesado As String)

        Try

            If DatosConfiguracion(278) <> "" Then
                Dim valor() As String
                valor = DatosConfiguracion(278).ToString.Split(vbCrLf)

                ' Only "Sencillo" and "Agrupado" produce a report, and any other value writes
                ' nothing. An entry with fewer than five parts raises, and the Catch below logs
                ' it.
                Select Case valor(4).Trim
                    Case "Sencillo"
                        Dim EventosSencillos As New CrearArchivoExcelEventosSencillos
                        EventosSencillos.EscribirEventosAExcel()

                    Case "Agrupado"
                        Dim EventosAgrupados As New CrearArchivoExcelEventosAgrupados
                        EventosAgrupados.EscribirEventosAExcel(nombreArchivoProcesado)

                End Select
            End If

        Catch ex As Exception

            Dim cEventos As New ProcesarEventos
            cEventos.ProcesarEventos(EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")

        End Try

    End Sub

End Class
