' Loads the configuration of a named process from the Procesos table of a SQLite database and
' lists process names for scheduling. ConsultarProceso fills RutaPrincipal.DatosConfiguracion in
' column order, so positions such as 351 and 327 stand for table columns; it may then replace
' position 327 with a converted tags file and finally applies checkbox defaults.
' ConsultarProcesoRetorno returns the same row values without touching shared state. PrevInstance
' decides whether another running copy of the program should stop this one.
Imports System.IO
Imports System.Text

Public Class ConsultarProcesoNRA
    ''' <summary>
    ''' Logger used here only to record exceptions in CargarArchivoParametrosEjecucionProceso.
    ''' </summary>
    Private ReadOnly Eventos As ProcesarEventos

    Public Sub New()
        Eventos = New ProcesarEventos
    End Sub

    Public Sub ConsultarProceso(nombreProceso As String, Optional cadenaConexion As String = Nothing)
        Dim leerArchivos As New LeerArchivos()
        Dim Select_NoReturn As New BaseDatos.EjecutarSelectSql()
        Dim AsignarValoresPorDefecto As New AsignarValoresPorDefecto()

        ' A null connection string falls back to RutaPrincipal.ConexionProcesosSQlite; an empty
        ' string is passed on as given.
        Dim ConexionSQLite = cadenaConexion
        If cadenaConexion Is Nothing Then
            ConexionSQLite = RutaPrincipal.ConexionProcesosSQlite
        End If

        ' Clearing first means values from a previously loaded process never remain;
        ' DatosConfiguracionTemp and DatosConfiguracionDict are only cleared here, not refilled.
        RutaPrincipal.DatosConfiguracion.Clear()
        RutaPrincipal.DatosConfiguracionTemp.Clear()
        RutaPrincipal.DatosConfiguracionDict.Clear()

        ' Single quotes are doubled so the name stays inside the literal, e.g. ab'c becomes
        ' 'ab''c'; limit 1 keeps one row so list positions match one record.
        Dim consulta As String = "SELECT * FROM Procesos WHERE nombreProceso = '" & Replace(nombreProceso, "'", "''") & "' limit 1"
        Dim registros As DataSet = Select_NoReturn.SeleccionarSelect(consulta, ConexionSQLite)

        For Each fila In registros.Tables("EjecucionSelect").Rows
            For i = 0 To fila.itemArray.length - 1
            ' Each column is stored as a string in column order; a value of "." stands for empty
            ' and is stored as "".
            Dim Valor As String = fila.itemArray(i)
            If Valor = "." Then Valor = ""
            RutaPrincipal.DatosConfiguracion.Add(Valor)
        Next
        Next
        'Ajuste para cargarlo desde Tags
        Select Case RutaPrincipal.DatosConfiguracion(351)
            ' When position 351 holds "FEVP" and the tags file exists, position 327 is replaced by
            ' the converted file contents.
            Case "FEVP"
                If File.Exists(RutaPrincipal.RutaConfigOFacturaElectronicaVPTags) Then
                    RutaPrincipal.DatosConfiguracion(327) = ConvertirArchivoTags(leerArchivos.LeerArchivoString(RutaPrincipal.RutaConfigOFacturaElectronicaVPTags))
                End If
            ' Same replacement for "NEVP", reading RutaConfigONominaElectronicaVPTags.
            Case "NEVP"
                If File.Exists(RutaPrincipal.RutaConfigONominaElectronicaVPTags) Then
                    RutaPrincipal.DatosConfiguracion(327) = ConvertirArchivoTags(leerArchivos.LeerArchivoString(RutaPrincipal.RutaConfigONominaElectronicaVPTags))
                End If
        End Select


        ' Runs after the list is complete, so the defaults see the final configuration including
        ' any tags replacement.
        AsignarValoresPorDefecto.DefinirValorPorDefectoCheckBox()
    End Sub

    ''' <summary>
    ''' Splits on CR LF and prefixes each piece with "&amp;|", joining with no other separator: "A"
    ''' CRLF "B" gives "&amp;|A&amp;|B", and a trailing CRLF adds a final "&amp;|".
    ''' </summary>
    Private Function ConvertirArchivoTags(tags As String)
        Dim EtiquetasAgrupadas = Split(tags, vbCrLf)
        Dim documentoTags As New StringBuilder()
        For Each EtiquetaSeparada In EtiquetasAgrupadas
            ' Agregar la nueva línea con su formato al StringBuilder.
            documentoTags.Append("&|").Append(EtiquetaSeparada)
        Next
        Return documentoTags.ToString
    End Function
    ''' <summary>
    ''' Carga la ejecucion de un proceso
    ''' </summary>
    ''' <returns>retorna el estado del proceso</returns>
    ''' <remarks>Estatos true o false</remarks>
    Public Function ConsultarProcesoRetorno(nombreProceso As String, Optional cadenaConexion As String = Nothing) As List(Of String)
        Dim Select_NoReturn As New BaseDatos.EjecutarSelectSql()

        Dim ConexionSQLite = cadenaConexion
        If cadenaConexion Is Nothing Then
            ConexionSQLite = RutaPrincipal.ConexionProcesosSQlite
        End If


        ' The capacity 442 only reserves space; without limit 1, several rows with the same name
        ' are appended one after another.
        Dim estatodatos As New List(Of String)(442)

        Dim consulta As String = "SELECT * FROM Procesos WHERE nombreProceso = '" & Replace(nombreProceso, "'", "''") & "'"
        Dim registros As DataSet = Select_NoReturn.SeleccionarSelect(consulta, ConexionSQLite)

        For Each fila In registros.Tables("EjecucionSelect").Rows
            For Each celda As String In fila.itemArray
                Dim Valor As String = celda
                If Valor = "." Then Valor = ""
                estatodatos.Add(Valor)

            Next

        Next

        Return estatodatos
    End Function
    ''' <summary>
    ''' Esta funcion carga los procesos que se agendaron para ejecutar en el sistema
    ''' </summary>
    ''' <remarks></remarks>
    Public Function CargarArchivoParametrosEjecucionProceso(procesosActivos As String, Optional cadenaConexion As String = Nothing) As List(Of String)
        Dim Select_NoReturn As New BaseDatos.EjecutarSelectSql()
        Dim procesosEncontrados As New List(Of String)

        Dim ConexionSQLite = cadenaConexion
        If cadenaConexion Is Nothing Then
            ConexionSQLite = RutaPrincipal.ConexionProcesosSQlite
        End If

        Try

            ' Any value other than "FEVP" or "NEVP" keeps the query returning every process name,
            ' active or not.
            Dim consulta As String = "SELECT nombreProceso FROM Procesos"
            Select Case procesosActivos
                Case "FEVP"
                    consulta = "SELECT nombreProceso FROM Procesos Where campo230='FEVP' AND activarProceso='True'"
                Case "NEVP"
                    consulta = "SELECT nombreProceso FROM Procesos Where campo230='NEVP' AND activarProceso='True'"
            End Select

            Dim registros As DataSet = Select_NoReturn.SeleccionarSelect(consulta, ConexionSQLite)

            For Each fila In registros.Tables("EjecucionSelect").Rows
                procesosEncontrados.Add(fila("nombreProceso"))
            Next
        Catch ex As Exception
            ' Errors are logged and the names gathered so far are returned.
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _", "", ex.Message(), ex.StackTrace, "", "", "", "", "", "")
        End Try

        Return procesosEncontrados
    End Function
    ''' <summary>
    ''' Esta funcion carga los procesos que se agendaron para ejecutar en el sistema
    ''' </summary>
    ''' <remarks></remarks>
    Public Function CargarArchivoParametrosEjecucionProcesoTS()
        Dim Select_NoReturn As New BaseDatos.EjecutarSelectSql()
        Dim procesosEncontrados As New ArrayList()
        Try

            ' Always uses the default connection; exceptions are swallowed, so the result may be
            ' empty or partial.
            Dim consulta As String = "SELECT nombreProceso FROM Procesos Where  campo189='True'"


            Dim registros As DataSet = Select_NoReturn.SeleccionarSelect(consulta, RutaPrincipal.ConexionProcesosSQlite)

            For Each fila In registros.Tables("EjecucionSelect").Rows
                procesosEncontrados.Add(fila("nombreProceso"))
            Next
        Catch ex As Exception
        End Try

        Return procesosEncontrados
    End Function

    ''' <summary>
    ''' Returns True to allow the run and False when another instance is found; passing False skips
    ''' every check.
    ''' </summary>
    Public Function PrevInstance(noEjecutarValidacion As Boolean) As Boolean
        If noEjecutarValidacion = True Then
            Try
                Dim retornoOejecMultiple As New ArrayList()
                ' With no file, the first element stays False and the instance check runs; a file
                ' whose first line reads True allows multiple runs.
                retornoOejecMultiple.Add(False)

                If File.Exists(RutaPrincipal.RutaConfigOSeleccionarEjecucionMultiple) Then
                    Dim archivoOEjecucionMultiple As New LeerArchivos()
                    retornoOejecMultiple = archivoOEjecucionMultiple.LeerArchivo(RutaPrincipal.RutaConfigOSeleccionarEjecucionMultiple, "")
                End If
                If retornoOejecMultiple(0) = True Then
                    Return True
                End If
                ' UBound exceeds 0 when at least two processes share this name, the current one
                ' included.
                If UBound(System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess().ProcessName)) > 0 Then
                    MsgBox(BuscarUsuarioEjecucion.GetProcessName() & " esta en ejecución, por favor verifique en el administrador de tareas...", MsgBoxStyle.Information + MsgBoxStyle.DefaultButton3, "NRA en ejecución")

                    Return False
                End If

                Return True

            Catch ex As Exception
                ' Any error shows its message and still allows the run.
                MsgBox(ex.Message)
                Return True
            End Try

        Else
            Return True
        End If

    End Function

End Class
