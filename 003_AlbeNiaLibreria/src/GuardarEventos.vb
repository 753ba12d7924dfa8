' Turns the per-document processing text gathered in the shared dictionary
' dictGuardarEventoProcesamiento into structured log events and passes them to Serilog as JSON.
' Both public entry points clear that dictionary afterwards, so each call consumes whatever was
' collected since the previous one. EscribirEventos records only when the second "|" field of its
' argument converts to True, while EscribirEventosV1 always records. Each dictionary entry becomes
' one LogEvent whose fields are taken from marker lines in that entry's text.
Imports System.IO

Public Class GuardarEventos

    ''' <summary>
    ''' Field 1 of the "|"-split argument is converted implicitly to Boolean, so it must read like
    ''' "True" or "False"; an argument without "|" throws. The dictionary is cleared whether or not
    ''' anything was recorded, and the result is always False.
    ''' </summary>
    Public Function EscribirEventos(ByVal guardarEventosError As String)
        Dim datosParaGuardarEvento As String() = Split(guardarEventosError, "|")

        If (datosParaGuardarEvento(1)) Then
            RegistrarInformacionProcesamientoNuevo()
        End If

        dictGuardarEventoProcesamiento.Clear()

        Return False
    End Function


    ''' <summary>
    ''' Records unconditionally, then clears the dictionary; always returns False.
    ''' </summary>
    Public Function EscribirEventosV1()
        RegistrarInformacionProcesamientoNuevo()

        dictGuardarEventoProcesamiento.Clear()

        Return False
    End Function

    'Registros en Archivo de lOG
    Private Sub RegistrarInformacionProcesamientoNuevo()

        Dim registrosParaGuardar As New List(Of LogEvent)


        ' Each value is a block of CRLF-separated lines. A line containing a marker supplies its
        ' second "|"-separated field, trimmed, and a later matching line overwrites an earlier
        ' one. A marker line without "|" throws.
        For Each item As KeyValuePair(Of String, String) In dictGuardarEventoProcesamiento

            Dim registros As String() = Split(item.Value, vbCrLf)

            Dim RutaArchivoProcesar As String = ""
            Dim RutaArchivo As String = ""
            Dim Configuracion As String = ""
            Dim S3 As String = "" ' Variable para almacenar la ruta S3 actual
            Dim EmpresaIdentificador As String = ""

            Dim esProcesamientoS3 As Boolean = False

            Dim tipoEvento As Boolean = True

            For n As Integer = 0 To registros.Length() - 1

                If registros(n).Contains("Archivo A Procesar") Then
                    RutaArchivoProcesar = registros(n).Trim.Split("|")(1).Trim()
                End If

                If registros(n).Contains("Empresa Identificador") Then
                    EmpresaIdentificador = registros(n).Trim.Split("|")(1).Trim()
                End If

                If registros(n).Contains("Archivo Procesado") Then
                    RutaArchivo = registros(n).Trim.Split("|")(1).Trim()
                End If

                If registros(n).Contains("Configuracion") Then
                    Configuracion = registros(n).Trim.Split("|")(1).Trim()
                End If

                If registros(n).Contains("S3 Mover Objetos") Then
                    S3 = registros(n).Trim.Split("|")(1).Trim()
                End If

                ' Only sets the S3 flag, which changes how the key is normalised below.
                If registros(n).Contains("S3 Descarga") OrElse registros(n).Contains("S3 Subida") Then
                    esProcesamientoS3 = True
                End If

                ' A line containing "Error" anywhere, even inside a path, turns the whole entry
                ' into an Error event; otherwise it stays Information.
                If registros(n).Contains("Error") Then
                    If tipoEvento Then
                        tipoEvento = False
                    End If
                End If

            Next

            Dim mensaje As String = item.Value

            ' When the global configuration has entries, its item 0 replaces any Configuracion
            ' marker value found above.
            If DatosConfiguracion.Count() - 1 >= 0 Then
                Configuracion = DatosConfiguracion.Item(0)
            End If

            Dim documentoNumero As String

            ' Example: key "FAC-001.pdf&&2" becomes "FAC001pdf_2", while an S3 entry keeps the
            ' dots and gives "FAC001.pdf_2".
            If Not esProcesamientoS3 Then
                documentoNumero = item.Key.Replace("-", "").Replace(".", "").Replace(" ", "").Replace("&&", "_").Trim()
            Else
                documentoNumero = item.Key.Replace("-", "").Replace(" ", "").Replace("&&", "_").Trim()
            End If

            Dim machineName As String = Environment.MachineName()
            Dim environmentUserName As String = Environment.UserName()
            Dim Aplicacion As String = "AlbeNia.Adaptador"

            Dim logEvento As New LogEvent
            logEvento.Level = If(tipoEvento, "Information", "Error")
            logEvento.Properties = New Properties() With {
                .MachineName = machineName,
                .EnvironmentUserName = environmentUserName,
                .Aplicacion = Aplicacion,
                .Evento = New Evento() With {
                    .Configuracion = Configuracion,
                    .Timestamp = DateTime.Now,
                    .RutaArchivoProcesar = RutaArchivoProcesar,
                    .DocumentoNumero = documentoNumero,
                    .EmpresaIdentificador = EmpresaIdentificador,
                    .MensajeError = mensaje,
                    .RutaArchivo = RutaArchivo,
                    .S3 = S3
                }
            }

            registrosParaGuardar.Add(logEvento)
        Next

        If registrosParaGuardar.Count() > 0 Then

            ' The log folder is created if it is missing, but only when there is at least one
            ' event to write.
            If Not Directory.Exists(RutaPrincipal.RutaLog) Then
                Directory.CreateDirectory(RutaPrincipal.RutaLog)  ' Creamos el directorio
            End If

            For Each logEvento As LogEvent In registrosParaGuardar
                ' Every event is written through Serilog's Information call, so its Error or
                ' Information level exists only inside the JSON.
                Dim logEventJson As String = System.Text.Json.JsonSerializer.Serialize(logEvento)
                Serilog.Log.Information(logEventJson)
            Next

        End If

    End Sub


End Class
