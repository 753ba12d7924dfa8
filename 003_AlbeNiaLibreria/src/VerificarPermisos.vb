' Filters a list of process names down to those the active user may run, reading a |-separated
' PermisosUsuario field from the Usuarios table in SQLite.
Imports AlbeNia.BaseDatos

Public Class VerificarPermisos
    Function ValidarUsuarioSegunPermisos(ByVal nombreProcesos As List(Of String))
        Dim EjecutarSelect = New EjecutarSelectSql()

        Dim docRetorno As New ArrayList
        Dim permisosUsuario As String() = {""}

        'verificar con el select y el id usuario
        If UsuarioActivo.Contains("\") = False Then
            ' Doubling apostrophes keeps an apostrophe in the user id from ending the SQL literal.
            Dim consulta As String = "SELECT * FROM Usuarios WHERE Idusuario = '" & UsuarioActivo.Replace("'", "''") & "'" 'buscar el id
            Dim Resultado As DataSet = EjecutarSelect.SeleccionarSelect(consulta, ConexionUsuariosSQlite)
            ' If several rows match, the last one wins. With no row, permisosUsuario stays a
            ' single empty element.
            For Each Fila As Object In Resultado.Tables("EjecucionSelect").Rows
                permisosUsuario = Fila("PermisosUsuario").ToString.Split(New Char() {"|"c})
            Next
        Else
            ' A user name containing a backslash, such as a domain form, is checked against the
            ' permissions of the 'debug' row.
            Dim consulta As String = "SELECT * FROM Usuarios WHERE Idusuario = 'debug'" 'buscar el id
            Dim Resultado As DataSet = EjecutarSelect.SeleccionarSelect(consulta, ConexionUsuariosSQlite)
            For Each Fila As Object In Resultado.Tables("EjecucionSelect").Rows
                permisosUsuario = Fila("PermisosUsuario").ToString.Split(New Char() {"|"c})
            Next
        End If

        ' A field without any |, including a missing row or an empty field, gives one element and
        ' means no restriction, so the whole input list is returned. For example, "A|B" splits
        ' into two elements and is filtered, while "A" returns everything.
        If permisosUsuario.Length - 1 = 0 Then
            Return nombreProcesos
        Else

            ' The result follows the order of nombreProcesos and is an ArrayList, unlike the List
            ' returned above. A permission listed twice is added twice.
            For i As Integer = 0 To nombreProcesos.Count - 1
                For j As Integer = 0 To permisosUsuario.Length - 1
                    If permisosUsuario(j).ToString.Trim <> "" Then
                        If permisosUsuario(j) = nombreProcesos(i) Then
                            docRetorno.Add(permisosUsuario(j))
                        End If
                    End If
                Next
            Next

            Return docRetorno

        End If
    End Function

End Class
