''' <summary>
''' Esta clase permite consultar del archivo de correo los valores deseados por el usuario
''' </summary>
''' <remarks></remarks>
Public Class ConsultarCorreoCSV
    ''' <summary>
    ''' Reader shared by both lookups, created once per instance in the constructor.
    ''' </summary>
    Private LeerArchivos As LeerArchivos
    Sub New()
        LeerArchivos = New LeerArchivos()
    End Sub

    ''' <summary>
    ''' Reads the file at RutaCSV through LeerArchivos, splits each line on "|" and compares the
    ''' identification after removing hyphens, commas and dots (the search value is also trimmed),
    ''' so "900.123.456-7" matches a column holding "9001234567"; the column at posicionCorreo of
    ''' the first match is returned.
    ''' </summary>
    Public Function BuscarEmail(identificacion As String, RutaCSV As String, posicionIdentificacion As Integer, posicionCorreo As Integer)
        Dim email As String = ""

        Try

            Dim DatosArchivo As ArrayList = LeerArchivos.LeerArchivo(RutaCSV, "")
            email = "-"
            For i = 0 To DatosArchivo.Count - 1
                ' Until a match replaces it, the result is the identification, a hyphen and the
                ' line count, and that is what the caller gets when nothing matches; any exception
                ' gives "Error".
                email = identificacion & "-" & DatosArchivo.Count
                Dim CadenaTemporal = Split(DatosArchivo(i), "|")
                ' Lines without a "|" are skipped.
                If CadenaTemporal.Count > 1 Then

                    If identificacion.Replace("-", "").Replace(",", "").Replace(".", "").Trim() = CadenaTemporal(posicionIdentificacion).Replace(",", "").Replace(".", "").Replace("-", "") Then
                        email = CadenaTemporal(posicionCorreo)
                        Exit For

                    End If
                End If

            Next
        Catch ex As Exception
            email = "Error"

        End Try
        Return email
    End Function

    ''' <summary>
    ''' Same lookup as BuscarEmail but columns are split on ";" and every line is compared; a line
    ''' with too few columns raises an exception that ends the search with "Error".
    ''' </summary>
    Public Function BuscarEmailConPuntoycoma(identificacion As String, RutaCSV As String, posicionIdentificacion As Integer, posicionCorreo As Integer)
        Dim email As String = ""

        Try

            Dim DatosArchivo As ArrayList = LeerArchivos.LeerArchivo(RutaCSV, "")
            email = String.Format("{0}-{1}", DatosArchivo.Count, identificacion)
            For i = 0 To DatosArchivo.Count - 1
                email = identificacion & "-" & DatosArchivo.Count
                Dim CadenaTemporal = Split(DatosArchivo(i), ";")

                If identificacion.Replace("-", "").Replace(",", "").Replace(".", "").Trim() = CadenaTemporal(posicionIdentificacion).Replace(",", "").Replace(".", "").Replace("-", "") Then
                    email = CadenaTemporal(posicionCorreo)
                    Exit For
                End If


            Next
        Catch ex As Exception
            email = "Error"

        End Try
        Return email
    End Function

End Class
