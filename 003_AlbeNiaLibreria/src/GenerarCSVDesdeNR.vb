' Writes CSV files from tagged text records, in a layout chosen by the first line of the
' multi-line configuration entry 264. GenerarCSV reads that mode and the separator, resets the
' per-call fields, runs one generator and returns a "|"-joined list of per-record status strings;
' only GenerarCSVConOrdenDeTags fills them. Each generator maps tags from a comma-separated format
' line to values found in the records, joins them with SeparadorCSV and writes the rows through
' EscribirArchivosConsolidados. The ordered generator also calls AgregarNuevoCampoACSV for each
' record, which fills the shared datosCSVAProcesarRemision list written as a second "_Remision"
' file. The unordered generator chains ConvertirP47Linea, ExtraerEncabezado, DividirDatos,
' BuscarIndices and AgruparDatos to turn repeated groups into several rows. The generators depend
' on fields that GenerarCSV sets first, so they are meant to run through it.
Imports System.IO

Public Class GenerarCSVDesdeNR

    Dim EscribirArchivoConsolidado As New EscribirArchivosConsolidados
    Dim SeparadorCSV As String = ""
    Dim LeerArchivos As New LeerArchivos
    ''' <summary>
    ''' Shared error text: helpers store a caught exception message here instead of throwing.
    ''' Generators that declare a local Mensaje hide this field, and GenerarCSVSinOrdenDeTags
    ''' returns it.
    ''' </summary>
    Dim Mensaje As String = ""
    Dim PartirDatos As New PartirDatosENR
    Dim archivosCSV As String
    ''' <summary>
    ''' One status slot per record position, sized in GenerarCSV from indicesParaNombreArchivo.Count
    ''' and written by index in GenerarCSVConOrdenDeTags; slots that are never written stay Nothing
    ''' and join as empty segments.
    ''' </summary>
    Dim InfoArchivosCSV As String()
    ''' <summary>
    ''' Refers to the caller's list; it supplies, by record index, the second part of each status
    ''' string.
    ''' </summary>
    Dim DdatosParaProcesamiento As New ArrayList
    ''' <summary>
    ''' Collects "account,entry,date" lines from AgregarNuevoCampoACSV across every record of one
    ''' call. It is cleared at the start of GenerarCSV and written only when non-empty.
    ''' </summary>
    Dim datosCSVAProcesarRemision As New ArrayList
    Dim csvCondicional As Boolean = False
    Public Function GenerarCSV(ByVal datosParaGenerarCSV As ArrayList, ByVal indicesParaNombreArchivo As ArrayList, ByVal datosAProcesar As ArrayList, ByVal datosParaProcesamiento As ArrayList)
        Dim resultadoGenerarCSV = ""
        Dim tipoGenerarCSV = Split(RutaPrincipal.DatosConfiguracion(264), vbNewLine)(0)
        SeparadorCSV = Split(RutaPrincipal.DatosConfiguracion(264), vbNewLine)(3)
        ' ReDim discards the previous call's statuses. The array length comes from the file-name
        ' index list, while the ordered generator indexes it by record position.
        ReDim InfoArchivosCSV(indicesParaNombreArchivo.Count - 1)
        DdatosParaProcesamiento = datosParaProcesamiento
        datosCSVAProcesarRemision.Clear()
        Dim continuarConCSV As Boolean = False
        ' The file list is returned only if some record contains "@csv SI" or "@TGCSV SI"; the
        ' generator below runs and writes its files either way.
        For i As Integer = 0 To datosAProcesar.Count - 1
            If datosAProcesar(i).ToString.Contains("@csv SI") Or datosAProcesar(i).ToString.Contains("@TGCSV SI") Then
                continuarConCSV = True
                Exit For
            End If
        Next

        ' A mode value that matches no case runs no generator, and the statuses stay empty.
        Select Case tipoGenerarCSV
            Case "Con Orden"
                resultadoGenerarCSV = GenerarCSVConOrdenDeTags(datosParaGenerarCSV, indicesParaNombreArchivo, datosAProcesar)
            Case "Sin Orden"
                resultadoGenerarCSV = GenerarCSVSinOrdenDeTags(datosParaGenerarCSV, indicesParaNombreArchivo, datosAProcesar) 'sin orden de palabras clave
            Case "Santa Juana"
                resultadoGenerarCSV = GenerarCSVConSantaJuana(datosAProcesar)
            Case "Globo Inmobiliario"
                resultadoGenerarCSV = GenerarCSVGloboInmobiliario(datosParaGenerarCSV, indicesParaNombreArchivo, datosAProcesar)
        End Select

        ' With an ordered-generator status of "f.csv&X& & & &" for record 0 and nothing for record
        ' 1, this gives "f.csv&X& & & &|".
        archivosCSV = String.Join("|", InfoArchivosCSV)
        If Not continuarConCSV Then
            archivosCSV = ""
        End If
        Return archivosCSV
    End Function
    ''' <summary>
    ''' Returns the path part of a comma list such as "Ruta a.txt,Ruta b.txt": "a.txt" by default,
    ''' or "b.txt" when some record, trimmed, equals configuration entry 290. The comparison does
    ''' not trim the configuration value. If the list has no second element, the exception is
    ''' swallowed and the first path is kept.
    ''' </summary>
    Private Function ValidarTipoEnvio(ByVal datosAProcesar As ArrayList, ByVal informacionCSV As String)

        Dim iinfoCSV As String()
        iinfoCSV = informacionCSV.Split(",")
        Dim RutaResultado = iinfoCSV(0)

        Try
            If RutaPrincipal.DatosConfiguracion(290).trim <> "" Then

                For index = 0 To datosAProcesar.Count - 1
                    If datosAProcesar(index).trim = RutaPrincipal.DatosConfiguracion(290) Then

                        RutaResultado = iinfoCSV(1)
                        Exit For
                    End If
                Next

            End If
        Catch ex As Exception
        End Try
        ' Removes every "Ruta" occurrence, not only a leading one, and then trims.
        Return RutaResultado.Replace("Ruta", "").Trim

    End Function

    Public Function GenerarCSVConSantaJuana(ByVal datosAProcesar As ArrayList)
        Dim Mensaje = ""
        Try
            Dim FormatoCSV As String = Split(RutaPrincipal.DatosConfiguracion(264), vbNewLine)(2)
            Dim tagsArchivoCSV As String() = Split(FormatoCSV, ",")
            Dim infoArchivosENCSV As String = ""
            If Split(RutaPrincipal.DatosConfiguracion(264), vbNewLine)(5).Trim <> "" Then
                infoArchivosENCSV = String.Format(Split(RutaPrincipal.DatosConfiguracion(264), vbNewLine)(5).Trim, "_" & DateTime.Now.ToShortDateString.Replace("/", "-"))
            End If
            Dim FullPathCSV As String = Path.Combine(RutaPrincipal.DatosConfiguracion(97), infoArchivosENCSV & ".csv")

            Dim ExisteCheque As Boolean = False
            Dim ExisteIVA As Boolean = False
            Dim tipoCuenta As String = "CC"

            For index = 0 To datosAProcesar.Count - 1
                ' Only records containing "InicioEstado" and not "@co02 ANULADO" are processed;
                ' the second pass uses the same test.
                If datosAProcesar(index).ToString.Contains("InicioEstado") AndAlso Not datosAProcesar(index).ToString.Contains("@co02 ANULADO") Then
                    Dim infoArreglo As String()
                    infoArreglo = Split(datosAProcesar(index), vbNewLine)

                    ' infoArreglo is split before any appending, so lines added to the record
                    ' during this loop are not scanned again in the same pass.
                    For i As Integer = 0 To infoArreglo.Length - 1


                        ' Each flag is checked before the current line can set it. After a line
                        ' with one of the two fixed phrases, the next "@co03" line is appended
                        ' again as "@p100". If both flags are pending, that line is appended
                        ' twice. The flags are not reset between records.
                        If ExisteIVA = True Then
                            If infoArreglo(i).Contains("@co03") Then
                                datosAProcesar(index) = datosAProcesar(index) & vbNewLine & infoArreglo(i).Replace("@co03", "@p100")
                                ExisteIVA = False
                            End If
                        End If

                        If ExisteCheque = True Then
                            If infoArreglo(i).Contains("@co03") Then
                                datosAProcesar(index) = datosAProcesar(index) & vbNewLine & infoArreglo(i).Replace("@co03", "@p100")
                                ExisteCheque = False
                            End If
                        End If


                        If infoArreglo(i).Contains("CUOTA  DE ADMINISTRACION") Then
                            ExisteIVA = True
                        End If
                        If infoArreglo(i).Contains("CANON ARRENDAMIENTO") Then
                            ExisteCheque = True
                        End If
                        ' The first three characters of the "@p08" value decide the ID type: "@p08
                        ' 860123" gives 860, which falls in 800–900 and yields "NIT". A value that
                        ' is shorter or not numeric throws, leaves numero at 0 and yields "CC".
                        If infoArreglo(i).Contains("@p08") Then
                            Dim numero As Int64 = 0
                            Try
                                numero = Convert.ToInt64(infoArreglo(i).Replace("@p08", "").Trim.Substring(0, 3))
                            Catch ex As Exception
                                Mensaje = ex.Message
                            End Try

                            If numero >= 800 And numero <= 900 Then
                                tipoCuenta = "NIT"
                            Else
                                tipoCuenta = "CC"
                            End If

                            datosAProcesar(index) = datosAProcesar(index) & vbNewLine & "tipoID " & tipoCuenta
                        End If
                        If infoArreglo(i).Contains("@p05") Then
                            ' Replace works on the whole record text and runs once for each line
                            ' that contains "@p05".
                            datosAProcesar(index) = datosAProcesar(index).ToString.Replace("@p05", "@p05 PAGO DE FACTURA:")
                        End If
                    Next
                End If


            Next

            ' Columns are written in the dictionary's enumeration order. For a dictionary that is
            ' only added to, this follows the order of the format line.
            Dim paresValor As New Dictionary(Of String, String)
            Dim bloqueDeDatos As New ArrayList

            For i As Integer = 0 To tagsArchivoCSV.Length - 1
                Try
                    ' A duplicate tag fails to add and is stored with a "z" suffix. A third copy
                    ' would throw past this Catch into the outer handler, and then no file is
                    ' written.
                    paresValor.Add(tagsArchivoCSV(i), "") 'clave valor
                Catch ex As Exception
                    paresValor.Add(tagsArchivoCSV(i) & "z", "") 'clave valor
                End Try

            Next

            For index = 0 To datosAProcesar.Count - 1

                If datosAProcesar(index).ToString.Contains("InicioEstado") And Not datosAProcesar(index).ToString.Contains("@co02 ANULADO") Then


                    Dim infoArreglo As String()
                    Dim stringRegistro As String = ""
                    infoArreglo = Split(datosAProcesar(index), vbNewLine)
                    ' For each tag, the last line containing it wins. Contains is a substring
                    ' test, so "@p1" also matches "@p10" lines. Values are not cleared between
                    ' records, so a record missing a tag repeats the previous record's value, and
                    ' "z" keys stay empty.
                    For i As Integer = 0 To tagsArchivoCSV.Length - 1
                        Dim claveBusqueda As String = tagsArchivoCSV(i)
                        For j As Integer = 0 To infoArreglo.Length - 1
                            If infoArreglo(j).Contains(claveBusqueda) Then
                                If paresValor.ContainsKey(claveBusqueda) Then
                                    paresValor(claveBusqueda) = infoArreglo(j).ToString.Replace(claveBusqueda, "")
                                End If

                            End If
                        Next
                    Next

                    For Each pair As KeyValuePair(Of String, String) In paresValor
                        ' Commas and periods are stripped from every value: "1.234,50" becomes
                        ' "123450".
                        Dim dato = pair.Value.Replace(",", "").Replace(".", "").Trim
                        stringRegistro = stringRegistro & SeparadorCSV & dato
                    Next
                    ' Drops the single leading separator added by the loop above.
                    stringRegistro = stringRegistro.SafeSubstring(1, stringRegistro.Length).Trim
                    bloqueDeDatos.Add(stringRegistro)
                    stringRegistro = ""

                End If


            Next


            ' Builds yyyyMMddHHmmss followed by milliseconds with no padding, and inserts it
            ' before ".csv" so that repeated runs write distinct files.
            Dim segundosActuales = (DateTime.Now.ToString("yyyy-MM-dd") & DateTime.Now.ToString("HH:mm:ss") & DateTime.Now.Millisecond).Replace(" ", "").Replace("-", "").Replace(":", "")
            ' The file is written even when no record qualified.
            EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacion(FullPathCSV.Replace(".csv", segundosActuales & ".csv"), bloqueDeDatos)
        Catch ex As Exception
            Mensaje = ex.Message
        End Try
        Return Mensaje
    End Function
    Public Function GenerarCSVGloboInmobiliario(ByVal datosParaGenerarCSV As ArrayList, ByVal indicesParaNombreArchivo As ArrayList, ByVal datosAProcesar As ArrayList)
        Dim Mensaje = ""
        Try
            Dim FormatoCSV As String = Split(RutaPrincipal.DatosConfiguracion(264), vbNewLine)(1)
            Dim tagsArchivoCSV As String() = Split(FormatoCSV, ",")
            Dim infoArchivosENCSV As String
            infoArchivosENCSV = Split(RutaPrincipal.DatosConfiguracion(264), vbNewLine)(0).Trim & "_" & DateTime.Now.ToShortDateString.Replace("/", "-") & "_"

            Dim FullPathCSV As String = Path.Combine(RutaPrincipal.DatosConfiguracion(97), infoArchivosENCSV & ".csv")

            Dim paresValor As New Dictionary(Of String, String)
            Dim bloqueDeDatos As New ArrayList

            For i As Integer = 0 To tagsArchivoCSV.Length - 1
                Try
                    paresValor.Add(tagsArchivoCSV(i), "") 'clave valor
                Catch ex As Exception
                End Try

            Next

            For index = 0 To datosAProcesar.Count - 1

                If datosAProcesar(index).ToString.Contains("InIcIo") Then


                    Dim infoArreglo As String()
                    Dim stringRegistro As String = ""
                    infoArreglo = Split(datosAProcesar(index), vbNewLine)
                    For i As Integer = 0 To tagsArchivoCSV.Length - 1
                        Dim claveBusqueda As String = tagsArchivoCSV(i)
                        For j As Integer = 0 To infoArreglo.Length - 1
                            If infoArreglo(j).Contains(claveBusqueda) Then
                                If paresValor.ContainsKey(claveBusqueda) Then
                                    paresValor(claveBusqueda) = infoArreglo(j).ToString.Replace(claveBusqueda, "")
                                End If

                            End If
                        Next

                    Next


                    For Each pair As KeyValuePair(Of String, String) In paresValor
                        Dim dato = pair.Value.Replace(",", "").Replace(".", "").Trim
                        stringRegistro = stringRegistro & SeparadorCSV & dato
                    Next
                    stringRegistro = stringRegistro.SafeSubstring(1, stringRegistro.Length).Trim
                    bloqueDeDatos.Add(stringRegistro)
                    stringRegistro = ""

                End If
            Next

            Dim segundosActuales = (DateTime.Now.ToString("yyyy-MM-dd") & DateTime.Now.ToString("HH:mm:ss") & DateTime.Now.Millisecond).Replace(" ", "").Replace("-", "").Replace(":", "")
            EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacion(FullPathCSV.Replace(".csv", segundosActuales & ".csv"), bloqueDeDatos)
        Catch ex As Exception
            Mensaje = ex.Message
        End Try

        Return Mensaje
    End Function
    Public Function GenerarCSVConOrdenDeTags(ByVal datosParaGenerarCSV As ArrayList, ByVal indicesParaNombreArchivo As ArrayList, ByVal datosAProcesar As ArrayList)
        Dim Mensaje = ""
        csvCondicional = False
        Try

            Dim FormatoCSV As String = Split(RutaPrincipal.DatosConfiguracion(264), vbNewLine)(2)
            Dim tagsArchivoCSV As String() = Split(FormatoCSV, ",")
            Dim infoArchivosENCSV As String = ""
            If Split(RutaPrincipal.DatosConfiguracion(264), vbNewLine)(5).Trim = "" Then
                If RutaPrincipal.DatosConfiguracion(276) Then
                    infoArchivosENCSV = indicesParaNombreArchivo(0).ToString.SafeSubstring(1, indicesParaNombreArchivo(0).ToString.Length - 1).Replace("_pdf", "")
                Else
                    infoArchivosENCSV = indicesParaNombreArchivo(0).Replace("_pdf", "")
                End If
            Else
                infoArchivosENCSV = String.Format(Split(RutaPrincipal.DatosConfiguracion(264), vbNewLine)(5).Trim, "_" & DateTime.Now.ToShortDateString.Replace("/", "-"))
            End If

            Dim FullPathCSV As String = Path.Combine(RutaPrincipal.DatosConfiguracion(97), infoArchivosENCSV & ".csv")
            ' When entry 265 is true, the last index (without "_pdf") is appended: base "123" and
            ' last "_B_pdf" give "123_B.csv".
            If RutaPrincipal.DatosConfiguracion(265) Then
                FullPathCSV = Path.Combine(RutaPrincipal.DatosConfiguracion(97), infoArchivosENCSV & indicesParaNombreArchivo(indicesParaNombreArchivo.Count - 1).Replace("_pdf", "") & ".csv")
            End If

            Dim bloqueDeDatos As New ArrayList
            Dim paresValor As New Dictionary(Of String, String)
            For i As Integer = 0 To tagsArchivoCSV.Length - 1
                Try
                    paresValor.Add(tagsArchivoCSV(i), "") 'clave valor
                Catch ex As Exception
                    paresValor.Add(tagsArchivoCSV(i) & "z", "") 'clave valor
                End Try

            Next

            Dim claveIndependiente = ""
            Dim CLaveActual = ""
            For index = 0 To datosParaGenerarCSV.Count - 1

                If Not datosAProcesar(index).ToString.Contains("@ctc   ") Then

                    Try
                        ' Each record starts blank, so a tag it lacks is not filled from the record before.
                        For Each clave As String In paresValor.Keys.ToList()
                            paresValor(clave) = ""
                        Next
                        Dim datos As String() = Split(datosParaGenerarCSV(index), "|")
                        For dIndex = 0 To datos.Length - 1
                            ' The key is the text before the first space.
                            Dim claveBusqueda As String = Split(datos(dIndex), " ")(0)
                            CLaveActual = claveBusqueda
                            If paresValor.ContainsKey(claveBusqueda) Then
                                ' The value keeps the space that separates it from the key: "@p01
                                ' ABC" gives " ABC". A field whose tag is a column but that has no
                                ' space makes IndexOf return -1. Substring then throws, and the
                                ' Catch below records the error in the status.
                                paresValor(claveBusqueda) = datos(dIndex).ToString.Substring(datos(dIndex).IndexOf(" "), datos(dIndex).Length - datos(dIndex).IndexOf(" "))
                                If paresValor.ContainsKey(claveBusqueda & "z") Then
                                    paresValor(claveBusqueda & "z") = datos(dIndex).ToString.Substring(datos(dIndex).IndexOf(" "), datos(dIndex).Length - datos(dIndex).IndexOf(" "))
                                End If
                            End If
                            claveIndependiente = CLaveActual

                        Next


                        Dim stringRegistro As String = ""
                        For Each pair As KeyValuePair(Of String, String) In paresValor
                            Dim dato = pair.Value
                            ' Values containing a comma are wrapped in double quotes, so " 1,5" is
                            ' written as "" 1,5"" with the quotes included.
                            If dato.Contains(",") Then dato = """" & dato & """"
                            stringRegistro = stringRegistro & SeparadorCSV & dato
                        Next

                        stringRegistro = stringRegistro.SafeSubstring(1, stringRegistro.Length).Trim
                        ' The extra column from AgregarNuevoCampoACSV is always appended. That
                        ' call also adds this record's lines to the remision list.
                        stringRegistro = stringRegistro & SeparadorCSV & AgregarNuevoCampoACSV(datosParaGenerarCSV(index), datosAProcesar(index))
                        bloqueDeDatos.Add(stringRegistro)
                        stringRegistro = ""
                        ' The status has the form "file.csv&name& & & &". On failure the message
                        ' takes the fourth "&" slot: "file.csv&name& &msg& & &".
                        InfoArchivosCSV(index) = Path.GetFileName(FullPathCSV) & "&" & DdatosParaProcesamiento(index) & "& & & &"
                    Catch ex As Exception
                        InfoArchivosCSV(index) = Path.GetFileName(FullPathCSV) & "&" & DdatosParaProcesamiento(index) & "& &" & ex.Message & "& & &"

                    End Try

                End If
            Next

            ' The main file is written only when at least one row exists. The remision file is
            ' written alongside it, with "_Remision" inserted before ".csv".
            If bloqueDeDatos.Count - 1 >= 0 Then
                EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacion(FullPathCSV, bloqueDeDatos)

            End If

            If datosCSVAProcesarRemision.Count - 1 >= 0 Then
                EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacion(FullPathCSV.Replace(".csv", "_Remision.csv"), datosCSVAProcesarRemision)

            End If
        Catch ex As Exception
            Mensaje = ex.Message
        End Try
        Return Mensaje
    End Function
    Public Function GenerarCSVSinOrdenDeTags(ByVal datosParaGenerarCSV As ArrayList, ByVal indicesParaNombreArchivo As ArrayList, ByVal datosAProcesar As ArrayList)

        Try

            Dim FormatoCSV As String() = Split(RutaPrincipal.DatosConfiguracion(264), vbNewLine)
            Dim tagsArchivoCSV As String() = Split(FormatoCSV(2), ",")
            Dim infoArchivosENCSV As String

            ' The name is the first index plus ".csv". When entry 265 is true, the last index is
            ' appended as well; "_pdf" is not removed here.
            infoArchivosENCSV = Path.Combine(RutaPrincipal.DatosConfiguracion(97), indicesParaNombreArchivo(0) & ".csv")
            If RutaPrincipal.DatosConfiguracion(265) Then
                infoArchivosENCSV = Path.Combine(RutaPrincipal.DatosConfiguracion(97), indicesParaNombreArchivo(0) & indicesParaNombreArchivo(indicesParaNombreArchivo.Count - 1) & ".csv")
            End If
            Dim FullPathCSV As String = infoArchivosENCSV

            Dim encabezado As New ArrayList

            If FormatoCSV(1) <> "" Then
                If FormatoCSV(1).Trim.Contains("Ruta") Then
                    Dim rutaResultado As String = ValidarTipoEnvio(datosAProcesar, FormatoCSV(1).Trim)
                    encabezado.Add(LeerArchivos.LeerArchivoString(RutaPrincipal.RutaConfigOMensajes & "\" & rutaResultado))
                Else
                    encabezado.Add(FormatoCSV(1).ToString.Replace(",", SeparadorCSV))
                End If

            End If

            Dim cuerpoCSV As New ArrayList
            For i As Integer = 0 To datosParaGenerarCSV.Count - 1
                Dim registro As String = ConvertirP47Linea(datosParaGenerarCSV(i))

                ' ExtraerEncabezado returns a list of rows. The empty string added after it
                ' becomes a blank line between records when the lists are flattened below.
                cuerpoCSV.Add(ExtraerEncabezado(encabezado(0), registro, FormatoCSV(4)))
                cuerpoCSV.Add("")
            Next


            'GENERAMOS LOS PARES EN EL DICCIONARIO

            Dim paresValor As New Dictionary(Of String, String)

            Dim indexEncabezado As String() = encabezado(0).Split(vbNewLine)
            For i As Integer = 0 To indexEncabezado.Length - 1
                If indexEncabezado(i).Trim <> "" Then
                    ' The key is the text before the first "=" and the header text is the text
                    ' after it: "@p01=Nombre" maps column "@p01" to header "Nombre". A non-blank
                    ' line with no "=" throws.
                    paresValor.Add(indexEncabezado(i).Split("=")(0).Trim, indexEncabezado(i).Split("=")(1).Trim)
                End If
            Next


            Dim regisroCabezoteCSV As String = ""
            For Each pair As KeyValuePair(Of String, String) In paresValor
                regisroCabezoteCSV = regisroCabezoteCSV & "|" & pair.Value
            Next
            ' The header row keeps "|" between its names and is not converted to SeparadorCSV.
            regisroCabezoteCSV = regisroCabezoteCSV.SafeSubstring(1, regisroCabezoteCSV.Length - 1)
            encabezado.Clear()
            encabezado.Add(regisroCabezoteCSV)
            ' This clears and refills the caller's list with the flattened rows.
            datosParaGenerarCSV.Clear()
            For i As Integer = 0 To cuerpoCSV.Count - 1
                Try
                    ' Casting the spacer "" to ArrayList throws, so the Catch adds a blank row in
                    ' its place.
                    Dim arr As ArrayList = cuerpoCSV(i)

                    For x As Integer = 0 To arr.Count - 1
                        datosParaGenerarCSV.Add(arr(x))
                    Next
                Catch ex As Exception
                    datosParaGenerarCSV.Add("")
                End Try

            Next

            Dim registro2 = ""
            For i As Integer = 0 To datosParaGenerarCSV.Count - 1

                ' Each "|" row is rebuilt with SeparadorCSV and trimmed values; a blank row stays
                ' blank.
                For Each dato In Split(datosParaGenerarCSV(i), "|")
                    registro2 = registro2 & SeparadorCSV & dato.Trim
                Next
                registro2 = registro2.SafeSubstring(1, registro2.Length - 1)
                encabezado.Add(registro2)
                registro2 = ""
            Next
            EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacion(FullPathCSV, encabezado)

        Catch ex As Exception
            Mensaje = ex.Message
        End Try


        Return Mensaje


    End Function
    Private Function ConvertirP47Linea(ByVal datos As String)
        Dim DatosArray As String() = datos.Split("|")
        Dim DatosResultado As String = ""
        Dim ArrayP40 As New ArrayList

        Dim ArrayP07 As New ArrayList
        Try

            Dim regitroP07 As String = ""
            Dim registroP47 As String = ""

            For i As Integer = 0 To DatosArray.Length - 1

                If DatosArray(i).StartsWith("@p07") Then
                    ' registroP47 gathers the "@p07" fields and regitroP07 gathers the "@p47"
                    ' fields; each is saved when its closing tag appears.
                    registroP47 = registroP47 & DatosArray(i) & " - "
                End If

                If DatosArray(i).StartsWith("@p08") And registroP47.Trim <> "" Then
                    ArrayP07.Add(registroP47)
                    registroP47 = ""
                End If


                If DatosArray(i).StartsWith("@p47") Then
                    regitroP07 = regitroP07 & DatosArray(i) & " - "
                End If

                If DatosArray(i).StartsWith("@p40") And regitroP07.Trim <> "" Then
                    ArrayP40.Add(regitroP07)
                    regitroP07 = ""
                End If

            Next
            'ultimo registro al array
            ArrayP40.Add(regitroP07)
            regitroP07 = ""

            'organizamos p47

            Dim seHizoReemplazo = False
            Dim indexArray = 0
            For i As Integer = 0 To DatosArray.Length - 1

                ' The blanking test runs before the replacement test. In the other order, a field
                ' just replaced still starts with "@p47" and would be blanked in the same step.
                If DatosArray(i).StartsWith("@p47") And seHizoReemplazo Then
                    DatosArray(i) = ""
                End If

                If DatosArray(i).StartsWith("@p47") And seHizoReemplazo = False Then
                    DatosArray(i) = "@p47 " & ArrayP40(indexArray).ToString.Replace("@p47", "")
                    indexArray = indexArray + 1
                    seHizoReemplazo = True
                End If

                If DatosArray(i).StartsWith("@p40") Then
                    seHizoReemplazo = False
                End If
            Next


            '    organizamos p07
            seHizoReemplazo = False
            indexArray = 0
            For i As Integer = 0 To DatosArray.Length - 1

                If DatosArray(i).StartsWith("@p07") And seHizoReemplazo Then
                    DatosArray(i) = ""
                End If

                If DatosArray(i).StartsWith("@p07") And seHizoReemplazo = False Then
                    ' Run k of "@p07" takes the kth collected group. A run with no later "@p08"
                    ' was never collected, so the lookup throws.
                    DatosArray(i) = "@p07 " & ArrayP07(indexArray).ToString.Replace("@p07", "")
                    indexArray = indexArray + 1
                    seHizoReemplazo = True
                End If

                If DatosArray(i).StartsWith("@p08") Then
                    seHizoReemplazo = False
                End If
            Next

            DatosResultado = String.Join("|", DatosArray)

        Catch ex As Exception
            Mensaje = ex.Message
        End Try

        Return DatosResultado
    End Function
    ''' <summary>
    ''' Splits one record into sections by the separator tags and expands the repeated groups. Each
    ''' group becomes a "|" line of section 0, the group and section 3, so the separator list needs
    ''' at least four tags. Each "tag value" field is then placed in its header column, and columns
    ''' with no value stay empty.
    ''' </summary>
    Private Function ExtraerEncabezado(ByVal tags As String, ByVal datosParaGenerarCSV As String, ByVal tagsSeparador As String)
        Dim DatosProcesados As New ArrayList

        Try


            Dim paresValor As New Dictionary(Of String, String)

            Dim tagsArreglo As String() = tags.Split(vbCrLf)
            For i As Integer = 0 To tagsArreglo.Length - 1
                If tagsArreglo(i).Trim <> "" Then
                    paresValor.Add(tagsArreglo(i).Split("=")(0).Trim, tagsArreglo(i).Split("=")(1).Trim)
                End If

            Next


            Dim datosDivididos1 As String() = DividirDatos(tagsSeparador, datosParaGenerarCSV)
            Dim datosOrdyenados1 As String() = OrdenarDatosRepetidos(datosDivididos1, tagsSeparador)

            Dim registroCampoCSV As String = ""
            Dim DatosFinales As New ArrayList

            For i As Integer = 0 To datosOrdyenados1.Count - 1
                Dim aux = datosOrdyenados1(i).Split("&")
                ' A piece with no "&" is a single group. Otherwise aux(0) is the parent and each
                ' later piece gives its own row: "P&C1&C2" gives "s0|P|C1|s3" and "s0|P|C2|s3".
                If aux.Length - 1 = 0 Then
                    If datosOrdyenados1(i).Trim <> "" Then
                        DatosFinales.Add(datosDivididos1(0) & "|" & datosOrdyenados1(i) & "|" & datosDivididos1(3))
                    End If
                Else
                    registroCampoCSV = aux(0)
                    For X As Integer = 1 To aux.Count - 1
                        If aux(X).Trim <> "" Then
                            DatosFinales.Add(datosDivididos1(0) & "|" & registroCampoCSV & "|" & aux(X) & "|" & datosDivididos1(3))
                        End If

                    Next
                End If


            Next

            For i As Integer = 0 To DatosFinales.Count - 1
                Dim registroporCampos As String() = DatosFinales(i).ToString.Split("|")
                Dim registroCSVAGregar(paresValor.Count - 1) As String
                For j As Integer = 0 To registroporCampos.Length - 1
                    Try
                        If registroporCampos(j).Trim <> "" Then

                            Dim nombreColumna As String = registroporCampos(j).ToString.Split(" ")(0)

                            ' A field whose tag is not a header key gets index -1. The assignment
                            ' throws, and that field is dropped. A later field with the same tag
                            ' overwrites an earlier one.
                            registroCSVAGregar(Array.IndexOf(paresValor.Keys.ToArray, nombreColumna)) = registroporCampos(j).ToString.Replace(nombreColumna, "").Trim
                        End If
                    Catch ex As Exception
                        Mensaje = ex.Message
                    End Try

                Next
                DatosProcesados.Add(String.Join("|", registroCSVAGregar))
            Next

        Catch ex As Exception
            Mensaje = ex.Message

        End Try

        Return DatosProcesados
    End Function
    Private Function DividirDatos(ByVal tagsSeparador As String, ByVal datosParaGenerarCSV As String)
        Dim tagsArregladosSeparador As String = tagsSeparador
        Dim tagsSeparadorArreglo As String() = tagsArregladosSeparador.Split(",")
        Dim datosDivididos(tagsSeparadorArreglo.Count - 1) As String
        Dim datosDivididosConCampos As String() = datosParaGenerarCSV.Split("|")

        Try

            Dim extraerDato As Boolean = False
            Dim registro As String = ""

            For index = 0 To tagsSeparadorArreglo.Count - 1

                For j As Integer = 0 To datosDivididosConCampos.Count - 1
                    Try

                        ' For the last tag, tag k+1 does not exist, so this throws. The Catch
                        ' condition is never true inside the loop, so the last section runs to the
                        ' end of the record.
                        If datosDivididosConCampos(j).Contains(tagsSeparadorArreglo(index + 1)) Then
                            extraerDato = False
                            Exit For
                        End If
                    Catch ex As Exception
                        If datosDivididosConCampos.Count = j Then
                            extraerDato = False
                            Exit For
                        End If
                    End Try
                    If datosDivididosConCampos(j).Contains(tagsSeparadorArreglo(index)) Then
                        extraerDato = True
                    End If
                    If extraerDato Then
                        registro = registro & "|" & datosDivididosConCampos(j)
                    End If
                Next
                If registro.Trim = "" Then
                    datosDivididos(index) = registro
                Else
                    registro = registro.SafeSubstring(1, registro.Length - 1)
                    datosDivididos(index) = registro
                End If

                registro = ""
                extraerDato = False
            Next


        Catch ex As Exception
            Mensaje = ex.Message
        End Try

        Return datosDivididos
    End Function
    Private Function OrdenarDatosRepetidos(ByVal datosEnBloque As String(), ByVal tagsSeparador As String)

        Dim IndicesTagsSeparadorArreglo As String() = tagsSeparador.Split(",")

        Dim resultado As String() = BuscarIndices(IndicesTagsSeparadorArreglo, datosEnBloque)
        Return resultado

    End Function
    Private Function BuscarIndices(ByVal tag As String(), ByVal datosEnBloque As String())
        Dim datosProcesadosTags As String() = Nothing
        Dim datosProcesadosTags2 As String() = Nothing
        Try


            Dim datosbruto As String() = datosEnBloque(1).Split("|")
            Dim datosBruto2 As String() = datosEnBloque(2).Split("|")

            Dim index As New ArrayList

            For i As Integer = 0 To datosbruto.Count - 1
                If datosbruto(i).Split(" ")(0) = tag(1) Then
                    index.Add(datosbruto(i).Split(" ")(1))
                End If

            Next

            datosProcesadosTags = Me.AgruparDatos(datosbruto, tag(1))
            datosProcesadosTags2 = Me.AgruparDatos(datosBruto2, tag(2))

            If datosProcesadosTags2.Count - 1 = 0 Then
                Dim datosRepetidos As String = ""
                For i As Integer = 0 To index.Count - 1
                    If index(i).trim <> "" Then
                        datosProcesadosTags(i) = datosProcesadosTags(i).Replace("\@", "|@").Replace("\", "|") & datosRepetidos.Replace("\@", "|@").Replace("\", "|")
                        datosRepetidos = ""
                    End If

                Next
            Else
                Dim TagIdentificado As String = ""

                For i As Integer = 0 To index.Count - 1
                    If index(i).trim <> "" Then
                        For j As Integer = 0 To datosProcesadosTags2.Count - 1
                            If datosProcesadosTags2(j).Trim <> "\" Then
                                If datosProcesadosTags2(j).Contains(index(i)) Then
                                    TagIdentificado = TagIdentificado & "&" & datosProcesadosTags2(j)
                                End If

                            End If

                        Next
                        datosProcesadosTags(i) = datosProcesadosTags(i).Replace("\@", "|@").Replace("\", "|") & TagIdentificado.Replace("\@", "|@").Replace("\", "|")
                        TagIdentificado = ""
                    End If
                Next

            End If

        Catch ex As Exception
            Mensaje = ex.Message
        End Try
        Return datosProcesadosTags
    End Function

    ''' <summary>
    ''' Prefixes "|" to each field containing the tag followed by a space, joins the fields with
    ''' "\", and splits on "|". Each piece is then one group, from one tag occurrence up to the
    ''' next. The caller's array is changed in place.
    ''' </summary>
    Private Function AgruparDatos(ByVal datos As String(), ByVal tag As String)
        For i As Integer = 0 To datos.Count - 1
            If datos(i).Contains(tag & " ") Then
                datos(i) = "|" & datos(i)
            End If
        Next
        Dim datosCadena As String = String.Join("\", datos)
        Dim datosNuevos As String() = datosCadena.Split("|")
        ' This holds one fewer slot than there are pieces, which fits when the first field starts
        ' a group and the first piece is therefore empty. Any extra non-blank piece makes the
        ' assignment throw.
        Dim datosOrdenados(datosNuevos.Length - 2) As String
        Dim indice As Int64 = 0
        For i As Integer = 0 To datosNuevos.Length - 1
            If datosNuevos(i).Trim <> "" Then
                datosOrdenados(indice) = datosNuevos(i).Trim
                indice = indice + 1
            End If
        Next
        Return datosOrdenados
    End Function
    ''' <summary>
    ''' Runs for each record. It rereads the lookup file, picks a tag and returns column 3 of the
    ''' lookup row whose column 0 matches the first field of a found block; a later match overwrites
    ''' an earlier one. It also adds this record's deduplicated entries to the shared remision list.
    ''' Exceptions before the inner Try propagate to the caller's per-record Catch.
    ''' </summary>
    Private Function AgregarNuevoCampoACSV(ByVal datosParaCSV As String, ByVal datosAProcesar As String)
        Dim CampoAAgregar As String = ""
        Dim tagCSVPadreCondicional As String = ""
        csvCondicional = False

        Dim campoExtra As ArrayList = LeerArchivos.LeerArchivo(RutaPrincipal.RutaConfigOMensajesCampoAdicionalCSV, "")
        Dim Tag As String = ""

        Try
            ' A block with fewer than ten lines leaves the conditional tag empty.
            tagCSVPadreCondicional = Split(RutaPrincipal.DatosConfiguracion(264), vbNewLine)(9)
        Catch ex As Exception

        End Try


        If tagCSVPadreCondicional <> "" And datosAProcesar.Contains(Split(tagCSVPadreCondicional, "=")(0)) And datosAProcesar.Contains("@p37") Then 'condicionales
            Tag = Split(tagCSVPadreCondicional, "=")(1)
            csvCondicional = True
        Else
            Tag = Split(RutaPrincipal.DatosConfiguracion(264), vbNewLine)(4)
        End If

        Dim datosAProceDat As New ArrayList
        datosAProceDat.Add(datosAProcesar)
        Dim bloquedeDtos As ArrayList = PartirDatos.BuscarTags(datosAProceDat, Tag, True)
        Dim bloqueDeDatosRepetitivos As ArrayList = PartirDatos.BuscarTagsRepetitivo(datosAProceDat, Tag, True) '<------------para repetidos
        Dim infoPorLinea As String()
        Try

            For i As Integer = 0 To bloquedeDtos.Count - 1
                infoPorLinea = bloquedeDtos(i).Trim.ToString.Split("|")
                ' A "ZCSO" code becomes "ZCSO1" or "ZCSO2" depending on whether the second field
                ' equals one fixed name.
                If infoPorLinea(0).Trim = "ZCSO" And infoPorLinea(1).Trim = "CONCRETOS MIRELOR S.A." Then
                    infoPorLinea(0) = "ZCSO1"
                End If

                If infoPorLinea(0).Trim = "ZCSO" And infoPorLinea(1).Trim <> "CONCRETOS MIRELOR S.A." Then
                    infoPorLinea(0) = "ZCSO2"
                End If
                For j As Integer = 0 To campoExtra.Count - 1
                    Dim campoExtraArray As String() = campoExtra(j).ToString.Split("|")

                    If infoPorLinea(0).Trim = campoExtraArray(0).Trim Then
                        CampoAAgregar = campoExtraArray(3).Trim
                        Exit For
                    End If
                Next


            Next

            Dim actuacionesBloque As New ArrayList
            Dim actuacionesBloque2 As New ArrayList
            Dim actuacionAnterior = ""
            Dim actuacion = ""
            Dim numCuenta = ""
            Dim fechaEnvPDF2 = ""

            If csvCondicional Then
                For i As Integer = 0 To bloqueDeDatosRepetitivos.Count - 1
                    Dim infoPorLineaV1 As String = bloqueDeDatosRepetitivos(i).ToString

                    Dim infoPorLinea2() = infoPorLineaV1.Split("|")
                    numCuenta = infoPorLinea2(1)
                    fechaEnvPDF2 = infoPorLinea2(2)

                    ' In conditional blocks, field 1 is the account, field 2 the date, and every
                    ' third field from index 3 is an entry. Only changes from the previous entry
                    ' are kept, even across blocks, so A, A, B gives A and B.
                    For t As Integer = 3 To infoPorLinea2.Length - 1 Step 3
                        actuacion = infoPorLinea2(t)

                        If actuacion <> actuacionAnterior Then
                            actuacionesBloque2.Add(actuacion)
                        End If

                        actuacionAnterior = actuacion
                    Next
                Next
            Else
                For i As Integer = 0 To bloqueDeDatosRepetitivos.Count - 1
                    Dim infoPorLineaV1 As String = bloqueDeDatosRepetitivos(i).ToString

                    Dim infoPorLinea2() = infoPorLineaV1.Split("|")
                    numCuenta = infoPorLinea2(1)

                    ' In other blocks every second field from index 2 is an entry, and the date
                    ' stays empty.
                    For t As Integer = 2 To infoPorLinea2.Length - 1 Step 2
                        actuacion = infoPorLinea2(t)

                        If actuacion <> actuacionAnterior Then
                            actuacionesBloque2.Add(actuacion)
                        End If

                        actuacionAnterior = actuacion
                    Next
                Next
            End If


            ' Entries containing any of three fixed words are skipped. Every kept entry uses the
            ' last block's account and date.
            For i As Integer = 0 To actuacionesBloque2.Count - 1
                If actuacionesBloque2(i).ToString.Contains("CEMENTOS") Or actuacionesBloque2(i).ToString.Contains("CONCRETOS") Or actuacionesBloque2(i).ToString.Contains("ZONA") Then
                    actuacionesBloque2(i) = ""
                    Continue For
                End If

                datosCSVAProcesarRemision.Add(numCuenta & "," & actuacionesBloque2(i) & "," & fechaEnvPDF2)
            Next

        Catch ex As Exception
            Mensaje = ex.Message
        End Try

        ' Returns "" when no lookup row matched. After a caught exception it returns whatever
        ' value had already been found.
        Return CampoAAgregar
    End Function

End Class
