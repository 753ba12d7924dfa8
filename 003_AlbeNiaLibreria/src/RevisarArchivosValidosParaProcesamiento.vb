''' <summary>
''' Decides whether a file goes on to processing, using settings that are read from
''' DatosConfiguracion by index. RevisarArchivoValido first filters by file name against the
''' comma-separated fragments in entry 76. ValidarArchivos then picks a check from the mode text in
''' entry 75: a name prefix, a name substring, or a line-by-line search of the file's content, each
''' matched against the fragments in entry 77. Any exception is caught and the answer becomes False.
''' </summary>
Public Class RevisarArchivosValidosParaProcesamiento

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Funcion que determina si un archivo es sometido a procesamiento.
    ''' </summary>
    ''' <param name="nombreArchivoSinPropietario"></param>
    ''' <returns>Boolean</returns>
    Public Function RevisarArchivoValido(nombreArchivoSinPropietario As String, archivo As String, nombreArchivo As String)
        'Buscamos si se trata un archivo que requiere validacion del contenido
        Try
            Dim TextoBuscado As String() = Split(DatosConfiguracion(76), ",")

            ' An empty entry 76 sends every file to validation. Otherwise the name must contain
            ' one of its fragments: for example, "CONV,ACU" lets "CONV_01.txt" through and returns
            ' False for "FAC_01.txt".
            If DatosConfiguracion(76) = "" Then
                Return ValidarArchivos(nombreArchivoSinPropietario, archivo)
            End If

            For i As Int32 = 0 To TextoBuscado.Length - 1
                If nombreArchivoSinPropietario.Contains(TextoBuscado(i)) Then
                    Return ValidarArchivos(nombreArchivoSinPropietario, archivo)
                End If
            Next

        Catch ex As Exception

        End Try

        'Documentos que no son covenio
        Return False
    End Function

    Private Function ValidarArchivos(nombreArchivoSinPropietario As String, archivo As String)
        'funcion para validar el archivo
        'se crea un mecanismo para ver si debe validar el archivo con respecto a su nombre, dando configuraciones
        'contiene, inicia con o por contenido (entradas separadas por comas)
        Dim Resultado As Boolean = False

        Try
            ' The mode must equal one of the three texts exactly. Any other value, empty included,
            ' leaves Resultado False.
            Select Case DatosConfiguracion(75)
                Case "Inicia con"
                    Resultado = ValidarArchivoIniciaCon(nombreArchivoSinPropietario)
                Case "Contiene"
                    Resultado = ValidarArchivoContiene(nombreArchivoSinPropietario)
                Case "Buscar en Archivo"
                    ' Passing indice "0" makes the content search use the fragment list in entry
                    ' 77, like the two name checks.
                    Resultado = ValidarArchivoDesdeContenido(archivo, "0", archivo, "0")
            End Select
        Catch ex As Exception
        End Try

        Return Resultado
    End Function

    ''' <summary>
    ''' Reads the file through LeerArchivos and returns True at the first line that contains any
    ''' fragment. An indice of "0" searches with entry 77, and any other value searches with entry
    ''' 215.
    ''' </summary>
    Public Function ValidarArchivoDesdeContenido(archivo As String, indice As String, nombreArchivo As String, otroIndice As String)
        Dim lector As New LeerArchivos
        Dim ContenidoArchivoOriginal As ArrayList

        Dim CaracteresAQuitar As String = DatosConfiguracion(247)

        Try
            ContenidoArchivoOriginal = lector.LeerArchivo(archivo, "")

            Dim ContenidoLimpio As String

            Dim LineaArchivo As Int64 = 0
            For i As Int32 = 0 To ContenidoArchivoOriginal.Count - 1
                If ContenidoArchivoOriginal(i).trim <> "" Then
                    LineaArchivo += 1
                End If

                If DatosConfiguracion(312) <> "" Then
                    ' The count rises before this check, so a limit of "3" exits on reaching the
                    ' third non-blank line, before that line is searched. An empty entry 312
                    ' searches the whole file.
                    If LineaArchivo = DatosConfiguracion(312) Then
                        Exit For
                    End If
                End If

                ' Entry 247 lists the characters to remove from each line before the search,
                ' separated by commas.
                If DatosConfiguracion(247) <> "" Then
                    'Quitar espacios y caracteres solicitados
                    ContenidoLimpio = QuitarCaracteresEspeciales(ContenidoArchivoOriginal(i), CaracteresAQuitar, ",")
                Else
                    ContenidoLimpio = ContenidoArchivoOriginal(i)
                End If

                Dim TextoBuscado As String()

                If indice = "0" Then
                    TextoBuscado = Split(DatosConfiguracion(77), ",")
                Else
                    TextoBuscado = Split(DatosConfiguracion(215), ",")
                End If

                For j As Int32 = 0 To TextoBuscado.Length - 1
                    ' An empty fragment, such as one left by a trailing comma, matches any line.
                    If ContenidoLimpio.Contains(TextoBuscado(j)) Then
                        'si contiene el texto valido el archivo...
                        Return True
                    End If
                Next
            Next

        Catch ex As Exception

        End Try

        Return False
    End Function

    Private Function ValidarArchivoContiene(nombreArchivoSinPropietario As String)
        Try
            Dim TextoBuscado As String() = Split(DatosConfiguracion(77), ",")

            For i As Int32 = 0 To TextoBuscado.Length - 1
                If nombreArchivoSinPropietario.Contains(TextoBuscado(i)) Then
                    Return True
                End If
            Next

        Catch ex As Exception

        End Try

        Return False
    End Function

    Private Function ValidarArchivoIniciaCon(nombreArchivoSinPropietario As String)
        Try
            Dim TextoBuscado As String() = Split(DatosConfiguracion(77), ",")

            For i As Int32 = 0 To TextoBuscado.Length - 1
                If nombreArchivoSinPropietario.StartsWith(TextoBuscado(i)) Then
                    Return True
                End If
            Next

        Catch ex As Exception

        End Try

        Return False
    End Function
End Class
