' Runs the SQLite VACUUM statement on each connection listed in EjecutarVacuum, through
' EjecutarInsertSql.SeleccionarInsert.
Imports AlbeNia.BaseDatos

Public Class OperacionesSQlite


    Dim EjecutarInsert As New EjecutarInsertSql

    Public Sub EjecutarVacuum()
        Try
            Dim tablasSQLite As New ArrayList
            tablasSQLite.Add("DetalleDocumentos" & "&" & RutaPrincipal.ConexionEventosSQlite)
            tablasSQLite.Add("Impresion" & "&" & RutaPrincipal.ConexionImpresionSQlite)
            tablasSQLite.Add("Procesos" & "&" & RutaPrincipal.ConexionProcesosSQlite)
            tablasSQLite.Add("Procesos" & "&" & RutaPrincipal.ConexionProcesosAuxSQlite)
            tablasSQLite.Add("Usuarios" & "&" & RutaPrincipal.ConexionUsuariosSQlite)
            tablasSQLite.Add("Duplicados" & "&" & RutaPrincipal.ConexionDuplicadosSQlite)
            tablasSQLite.Add("Consecutivos" & "&" & RutaPrincipal.ConexionParametrosFEVPSQlite)
            tablasSQLite.Add("Resoluciones" & "&" & RutaPrincipal.ConexionParametrosFEVPSQlite)
            tablasSQLite.Add("Responsabiidades" & "&" & RutaPrincipal.ConexionParametrosFEVPSQlite)
            ' Any exception silently ends the loop, so the connections after the failing one are
            ' skipped.
            For i As Integer = 0 To tablasSQLite.Count - 1 Step 1

                Dim Aux As String()
                ' Only Aux(1), the connection text after the first "&", is used; the
                ' ParametrosFEVP connection appears three times, so it is vacuumed three times.
                Aux = tablasSQLite(i).ToString().Split("&")

                ' The empty string fills any {0} placeholder in the statement format with nothing.
                EjecutarInsert.SeleccionarInsert(String.Format(RutaPrincipal.SenteciaSQliteVacuum, ""), Aux(1).Trim)

            Next

        Catch ex As Exception

        End Try


    End Sub

End Class
