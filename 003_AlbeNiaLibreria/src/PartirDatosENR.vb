' Cuts a list of text lines into blocks that run from a line containing a start marker to the next
' line containing an end marker, then extracts tagged values from each block. The two split
' functions pass lines one at a time to BuscarInicio and RecorrerYBuscar, which share the fields
' lineaArchivo, InicioEncontrado and LineaActual. BuscarTags and BuscarTagsRepetitivo treat the
' first word of each block line as its tag and return one pipe-joined string per block.
' PartirDatosPAraProcesamiento chains a file read, the split and BuscarTags.
Imports AlbeNia.Libreria.ManejosArchivos.ManejoArchivos
Imports AlbeNia.Libreria.ManejosArchivos.ManejoDatos.ManejoStrings
Imports AlbeNia.Libreria.ManejosArchivos.ManejoDatos.Limpieza
Public Class PartirDatosENR
    Private ReadOnly LeerArchivo As New LeerArchivos
    ''' <summary>
    ''' Returned by reference and cleared at the start of each split call, so a list returned
    ''' earlier is emptied by the next call.
    ''' </summary>
    Private DatosPartidos As New ArrayList
    Private lineaArchivo As New List(Of String)
    ''' <summary>
    ''' Not reset when a split call begins, so a block still open at the end of one call continues
    ''' into the next.
    ''' </summary>
    Private InicioEncontrado As Boolean = False
    Private LineaActual As String = ""
    Private LineasUnidas As String = ""
    Public Function PartirArchivoDatos(datosAProcesar As ArrayList)
        ' Entries 15 and 16 are comma-separated lists of start and end markers, and entry 208
        ' turns on the padding step below.
        Dim IniciodeDatos As String = DatosConfiguracion(15)
        Dim FinDatos As String = DatosConfiguracion(16)
        Dim AgregarMarcadores As Boolean = DatosConfiguracion(208)
        LineasUnidas = ""
        DatosPartidos.Clear()
        For add As Integer = 0 To datosAProcesar.Count - 1
            Try

                LineaActual = datosAProcesar.Item(add)
                ' A bare tag line such as "@NOMBRE" gets two trailing spaces. BuscarTagsRepetitivo
                ' skips lines without a space, so the padding lets it keep this line as a tag with
                ' an empty value.
                If AgregarMarcadores AndAlso LineaActual.Contains("@") AndAlso Not LineaActual.Contains(" ") Then
                    LineaActual += "  "
                End If

                ' Lines before a start marker are ignored, and the start line itself goes to
                ' RecorrerYBuscar in the same pass. With start "@INI" and end "@FIN", the lines
                ' "x", "@INI", "a", "@FIN", "y" give one block of three CRLF-joined lines.
                If InicioEncontrado = False Then
                    'buscar Inicio de datos
                    InicioEncontrado = BuscarInicio(LineaActual, IniciodeDatos)

                End If
                If InicioEncontrado Then
                    RecorrerYBuscar(FinDatos)
                End If
            Catch ex As Exception

            End Try
        Next
        Return DatosPartidos
    End Function
    Public Function PartirArchivoDatosConParametros(datosAProcesar As ArrayList, tagInicio As String, tagFin As String)
        Dim IniciodeDatos As String = tagInicio
        Dim FinDatos As String = tagFin
        Dim AgregarMarcadores As Boolean = False
        LineasUnidas = ""
        DatosPartidos.Clear()
        For add As Integer = 0 To datosAProcesar.Count - 1
            Try

                ' Same flow as PartirArchivoDatos, except that the markers come from the arguments
                ' and leading whitespace is trimmed. The padding step never runs here because
                ' AgregarMarcadores is False.
                LineaActual = datosAProcesar.Item(add).ToString().TrimStart()
                If AgregarMarcadores AndAlso LineaActual.Contains("@") AndAlso Not LineaActual.Contains(" ") Then
                    LineaActual += "  "
                End If

                If InicioEncontrado = False Then
                    'buscar Inicio de datos
                    InicioEncontrado = BuscarInicio(LineaActual, IniciodeDatos)

                End If
                If InicioEncontrado Then
                    RecorrerYBuscar(FinDatos)
                End If
            Catch ex As Exception

            End Try
        Next
        Return DatosPartidos
    End Function

    Private Sub RecorrerYBuscar(finDatos As String)
        Try

            lineaArchivo.Add(LineaActual)
            ' The line holding the end marker stays in the block. After the block is emitted, all
            ' block state resets, so the next line is tested for a start marker again.
            If BuscarFin(LineaActual, finDatos) Then


                LineasUnidas = String.Join(vbCrLf, lineaArchivo)
                If LineasUnidas <> "" Then
                    DatosPartidos.Add(LineasUnidas)
                End If

                'Limpiar para continuar recorriendo
                LineasUnidas = ""
                LineaActual = ""
                lineaArchivo.Clear()
                InicioEncontrado = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Function BuscarInicio(lineaLeida As String, inicioDatos As String) As Boolean
        ' Start markers are not trimmed, unlike the end markers in BuscarFin, so "@A, @B" looks
        ' for " @B" with its leading space.
        Dim IniciosDoc As String() = Split(inicioDatos, ",")
        ' Also sets the shared field, so a call from outside changes the split state.
        InicioEncontrado = False
        Try
            For count As Integer = 0 To IniciosDoc.Length - 1
                If lineaLeida.Contains(IniciosDoc(count)) Then
                    InicioEncontrado = True
                End If
            Next
        Catch ex As Exception

        End Try
        Return InicioEncontrado
    End Function
    Function BuscarFin(lineaLeida As String, finDatos As String) As Boolean
        Dim Verificado As Boolean = False
        Dim Fines As String() = Split(finDatos, ",")
        Try
            For Count As Integer = 0 To Fines.Length - 1

                If lineaLeida.Contains(Fines(Count).Trim) Then
                    Verificado = True
                End If
            Next

        Catch ex As Exception

        End Try

        Return Verificado
    End Function
    Public Function BuscarTags(archivoLeido As ArrayList, tags As String, ReemplazarTag As Boolean)
        Dim TagsBuscados As New ArrayList
        For index As Integer = 0 To archivoLeido.Count - 1
            Try


                ' Splitting on CR leaves a line feed in front of every line but the first; the
                ' Trim below removes it.
                Dim lineasArchivo As String() = archivoLeido.Item(index).ToString.Split(vbCr)


                Dim TagsaBuscar As String() = tags.Split(",")
                Dim RecortarTags As String() = New String(TagsaBuscar.Length - 1) {}


                'Preparar Tags y lineas
                For i As Integer = 0 To lineasArchivo.Length - 1
                    ' The trailing spaces make sure every line contains a space, so a line holding
                    ' only its tag still yields a first word.
                    lineasArchivo(i) = lineasArchivo(i).Replace(vbCrLf, "").Trim & "     "
                Next

                ' There is one slot per tag, in the given order, so a missing tag leaves an empty
                ' field. With ReemplazarTag set, tags "@A,@B,@C" over the lines "@A 1" and "@C 3"
                ' give "1||3".
                For i As Integer = 0 To RecortarTags.Length - 1
                    RecortarTags(i) = ""
                Next

                'Buscando el tag.
                For tagIndex As Integer = 0 To TagsaBuscar.Length - 1
                    Dim Tag As String = TagsaBuscar(tagIndex)
                    Tag = Tag.Trim()
                    If Tag.Trim <> "" Then
                        ' Only the first line whose text before the first space equals the tag is
                        ' used; later lines with the same tag are ignored here.
                        Dim TagEncontrado As Long = Array.FindIndex(lineasArchivo, Function(x) SafeSubstring(x.ToString, 0, x.IndexOf(" ")) = Tag)

                        If Not TagEncontrado < 0 Then
                            Dim Resultado As String = ""
                            If ReemplazarTag Then
                                ' Replace removes every occurrence of the tag in the line, not
                                ' only the leading one.
                                Resultado = lineasArchivo(TagEncontrado).ToString.Replace(Tag, "").Trim
                            Else
                                Resultado = lineasArchivo(TagEncontrado).ToString.Trim
                            End If


                            RecortarTags(tagIndex) = QuitarCaracteres.QuitarCaracteresParaTagsArchivo(Resultado)

                        End If
                    End If
                Next

                Dim DatosEncontrados As String = String.Join("|", RecortarTags)
                If tags.ToUpper.StartsWith("PS") OrElse tags.ToUpper.StartsWith("@PS") Then
                    DatosEncontrados = QuitarCaracteres.QuitarCaracteresParaTagsArchivo(DatosEncontrados)

                End If

                ' A block that throws is skipped and adds no entry.
                TagsBuscados.Add(DatosEncontrados)
            Catch ex As Exception

            End Try

        Next
        Return TagsBuscados
    End Function
    Public Function BuscarTagsRepetitivo(archivoLeido As ArrayList, tags As String, ReemplazarTag As Boolean)
        Dim TagsBuscados As New ArrayList

        For index As Integer = 0 To archivoLeido.Count - 1
            Try
                Dim lineasArchivo As String() = archivoLeido.Item(index).ToString.Split(vbCr)
                Dim lineasConTag() As String = lineasArchivo.Where(Function(linea) Not String.IsNullOrWhiteSpace(linea) AndAlso linea.Contains(" ")).ToArray()


                ' Separar los tags buscados
                Dim tagsArray As String() = tags.Split({","c}, StringSplitOptions.RemoveEmptyEntries)

                ' Crear un diccionario para almacenar los valores encontrados
                Dim resultadoTags As Dictionary(Of String, String) = tagsArray.ToDictionary(Function(tag) tag, Function(tag) "")

                ' Buscar los tags en las líneas del archivo
                Dim valores As New List(Of String)()
                ' Values are kept in line order, with every repeat included: tag "@D" over the
                ' lines "@D 1", "@X 2", "@D 3" gives "1|3".
                For j As Integer = 0 To lineasConTag.Length - 1
                    Dim currentLine As String = lineasConTag(j)

                    ' Obtener la parte antes del espacio para identificar el tag
                    Dim partes As String() = currentLine.Trim().Split(" "c)
                    Dim currentTag As String = partes(0)

                    ' Verificar si el tag está en la lista de tags buscados
                    If resultadoTags.ContainsKey(currentTag) Then
                        ' Obtener el valor del tag
                        Dim valorTag As String = ""
                        If ReemplazarTag Then
                            valorTag = lineasConTag(j).ToString.Replace(currentTag, "").Trim

                        Else
                            valorTag = lineasConTag(j).ToString.Trim
                        End If

                        valores.Add(valorTag)
                    End If
                Next


                Dim DatosEncontrados As String = String.Join("|", valores)

                If tags.ToUpper.StartsWith("PS") OrElse tags.ToUpper.StartsWith("@PS") Then
                    DatosEncontrados = QuitarCaracteres.QuitarCaracteresParaTagsArchivo(DatosEncontrados)
                End If

                TagsBuscados.Add(DatosEncontrados)


            Catch ex As Exception
                Console.WriteLine($"{ex.Message}/{ex.StackTrace}")
            End Try
        Next
        Return TagsBuscados
    End Function
    Public Function PartirDatosPAraProcesamiento(nombreArchivos As String, tagsParaProcesamiento As String)
        Dim TagsBuscados As New ArrayList
        Try
            Dim ArchivoLeido As ArrayList = LeerArchivo.LeerArchivoSC(nombreArchivos)
            Dim ArchivoNORmalizado As ArrayList = PartirArchivoDatos(ArchivoLeido)
            TagsBuscados = BuscarTags(ArchivoNORmalizado, tagsParaProcesamiento, True)

        Catch ex As Exception
            ' On failure the result holds one empty string rather than none.
            TagsBuscados.Add("")
        End Try

        Return TagsBuscados
    End Function
End Class
