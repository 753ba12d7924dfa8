' Builds the version label: bitness, the assembly version and a number read from the SQLite schema
' of the Procesos table. It also records the bitness in the shared SistemaOperativo64 flag.
Imports AlbeNia.BaseDatos

Public Class ValidarVersionNRA
    Dim Mensaje As String = ""

    Function ValidarVersionNRA()
        Dim mostrarVersion As String = ""

        If Environment.Is64BitProcess Then
            mostrarVersion = "NRA 64 bits " + String.Format("Ver. {0}", My.Application.Info.Version.ToString + " / " & ConsultarCampoBaseDatos())
            SistemaOperativo64 = True
        Else
            mostrarVersion = "NRA " + String.Format("Ver. {0} ", My.Application.Info.Version.ToString + " / " & ConsultarCampoBaseDatos())
            SistemaOperativo64 = False
        End If

        Return mostrarVersion
    End Function

    Private Function ConsultarCampoBaseDatos()
        ' This default is returned when the query fails or finds no Procesos row.
        Dim version As String = "442"

        Try
            Dim consulta As String = "SELECT * FROM sqlite_master WHERE name = 'Procesos';"

            Dim EjecutarSelect = New EjecutarSelectSql()
            Dim Resultado As DataSet = EjecutarSelect.SeleccionarSelect(consulta, ConexionProcesosSQlite)

            For Each semana As DataRow In Resultado.Tables(0).Rows
                ' Column 4 of sqlite_master holds the CREATE statement, and its comma count is
                ' returned, so a table of six columns gives "5".
                version = semana(4)
                Dim partes() As String = version.Split(New Char() {","c})
                version = partes.Length - 1
            Next

        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Return version
    End Function

End Class
