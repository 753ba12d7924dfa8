Imports AlbeNia.BaseDatos

''' <summary>
''' Clase para realizar la consulta de emails en el archivo de excel, este archivo se carga en el momento que se inicia el proceso de envio de emails
''' la funcion cargarINfoExcel y Cargar Datos, Carga la inforamación del excel y mantiene la información cargada hasta que la aplicación se cierre
''' </summary>
''' <remarks></remarks>
Public Class ConsultarCorreoExcel
    Public Function BuscarEmailV(identificacion As String, CadenaConexion As String, posicionIdentificacion As Integer, posicionCorreo As Integer)
        Dim ConsultarArchivoExcel As New ConectarExcel()
        Try
            ' The sheet at configuration slot 88 is reloaded on every call, whatever
            ' CadenaConexion holds.
            Dim DatosArchivo As ArrayList = ConsultarArchivoExcel.CargarDatosExcel(RutaPrincipal.DatosConfiguracion(88), "")
            For i = 0 To DatosArchivo.Count - 1
                Dim CadenaTemporal = Split(DatosArchivo(i), "|")

                If identificacion.Replace("-", "").Replace(",", "").Replace(".", "").Trim() = CadenaTemporal(posicionIdentificacion).Replace(",", "").Replace(".", "").Replace("-", "") Then

                    Return CadenaTemporal(posicionCorreo)

                End If

            Next
        Catch ex As Exception
            ' A failure, such as a row shorter than either position, gives the same empty string
            ' as "not found".
            Console.WriteLine(ex.Message)
        End Try
        Return String.Empty
    End Function

End Class
