''' <summary>
''' When flag 146 is true and text 147 contains no "@", the method rewrites the first 31 lines of
''' the control-program file. A line is replaced by any replacement line whose first space-separated
''' word it contains, and the last such replacement line wins. The file is then written back. A file
''' shorter than 31 lines throws on indexing; the exception is swallowed and nothing is written.
''' </summary>
Public Class ModificarTextosprogramaControl
    Private LeerArchivo As New LeerArchivos
    Private EscribirArchivo As New EscribirArchivosConsolidados
    Public Sub CambiarTextosEnProgramaControl(ByVal programaControl As String)
        Try
            If DatosConfiguracion(146) And Not DatosConfiguracion(147).ToString.Contains("@") Then
                Dim ArrayLimpio As ArrayList = LeerArchivo.LeerArchivo(programaControl, "")
                Dim ArrayCambioEncabezados() As String = Split(DatosConfiguracion(147), vbNewLine)
                For filaProg = 0 To 30
                    Dim Fila As String = ArrayLimpio(filaProg)
                    For posEncabezado = 0 To ArrayCambioEncabezados.Length - 1
                        If Fila.Contains(Split(ArrayCambioEncabezados(posEncabezado), " ")(0)) Then
                            ArrayLimpio(filaProg) = ArrayCambioEncabezados(posEncabezado)
                        End If
                    Next
                Next
                EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacion(programaControl, ArrayLimpio)
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
