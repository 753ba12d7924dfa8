Imports AlbeNia.BaseDatos

''' <summary>
''' Clase encargada de consultar información en archivos, la información que se necesita
''' se ingresa en la consulta y el excel donde se efectuará la consulta
''' </summary>
Public Class ConsultarCorreoEnArchivos
    Dim Eventos As New ProcesarEventos()
    Dim ConsultarArchivoExcel As New ConectarExcel()

    ''' <summary>
    ''' posicionDato picks the returned field; the search term is matched anywhere in the line.
    ''' </summary>
    Public Function BUscarInformacionEnArchivoExcel(datosBusquedaArchivo As ArrayList, archivoExcel As String, posicionDato As Long, posicionAComparar As Long)
        Dim Retorno As New ArrayList()
        Dim DatosArchivoExcel As New ArrayList()
        DatosArchivoExcel = LeerArchivoExcel(archivoExcel)
        Retorno = BuscarCoincidencia(DatosArchivoExcel, datosBusquedaArchivo, posicionDato, posicionAComparar)
        Return Retorno
    End Function

    ''' <summary>
    ''' Esta funcion realiza la consulta para determinar los datos que se incluiran en el nuevo archivo
    ''' </summary>
    ''' <param name="datosExcel">contiene los datos a bsucar, conun arraylist, cada posición tiene los datos como se indica: dato_a_comparar(variable)|dato_responde(1,1)</param>
    ''' <param name="datosIndicesAComparar">Contiene los datos en un arraylist, donde cada dato representa una linea en la posición del arraylist</param>
    ''' <param name="posicionDato">indica la posición donde está el dato en el archivo a comparar</param>
    ''' <param name="posicionAComparar">indica la posición donde está el dato que se debe coincidir</param>
    ''' <returns>retorna un arraylist con los datos solicitados en la función</returns>
    ''' <remarks></remarks>
    Private Function BuscarCoincidencia(datosExcel As ArrayList, datosIndicesAComparar As ArrayList, posicionDato As Long, posicionAComparar As Long)
        Dim Retorno As New ArrayList()
        Try
            For i = 0 To datosIndicesAComparar.Count - 1
                For a = 0 To datosExcel.Count - 1
                    'variable business | 3132145 | Informacion 1
                    If datosExcel(a).ToString.Contains(CType(datosIndicesAComparar(i), String)) Then
                        Dim datosTem As String() = Split(datosExcel(a), "|")
                        ' Position 0 returns the whole line rather than its first field.
                        If posicionDato = 0 Then
                            ' Only found terms add an entry, so the result does not line up with
                            ' the input when a term is missing.
                            Retorno.Add(datosExcel(a))
                        Else
                            Retorno.Add(datosTem(posicionDato))
                        End If
                        ' Only the first matching row is taken for each search term.
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
            ' The error is logged and the terms matched so far are still returned.
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message(), ex.StackTrace, "", "", "", "", "", "")
        End Try
        Return Retorno
    End Function

    Private Function LeerArchivoExcel(archivoExcel As String)
        Dim Retorno As New ArrayList()
        Try
            ' The file is read only when configuration slot 88 is set; otherwise the result is
            ' empty and nothing matches.
            If RutaPrincipal.DatosConfiguracion(88) <> "" Then
                Retorno = ConsultarArchivoExcel.CargarDatosExcel(archivoExcel, "")
            End If
        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message(), ex.StackTrace, "", "", "", "", "", "")

        End Try
        Return Retorno
    End Function

End Class
