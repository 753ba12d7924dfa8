' Cuts a list of text lines into blocks and groups the blocks by a document number read from the
' lines; it also writes a result file, looks up an e-mail by identification and gathers messages.
' A block opens on a line containing a start marker or at a counted line position. It closes on an
' end marker or at another count, and the counter restarts at each close. LeerArchivoAProcesar and
' LeerArchivoAProcesarSeparadoPorCaracter share the class fields with the private helpers, so the
' helpers only work after one of them has reset those fields, and one instance must not run two
' reads at once. LeerArchivoAProcesarSA does the same cut with local variables and no grouping.
Imports AlbeNia.BaseDatos
Imports System.IO

Public Class EstabilizadorOperacionesComunes
 ''' <summary>
 ''' Each Catch in this class logs through this object and does not rethrow, so callers get whatever
 ''' was built before the failure.
 ''' </summary>
 Private ReadOnly Eventos As New ProcesarEventos
    ''' <summary>
    ''' Working state shared by the two grouping readers and their helpers; every field here is
    ''' reset at the start of each of those reads.
    ''' </summary>
    Dim lineaLeida As String = ""
    ''' <summary>
    ''' Returned to the caller as this same object, so the Clear at the start of the next read also
    ''' empties a list the caller kept from an earlier call.
    ''' </summary>
    Dim datosLeidos As New ArrayList
    Dim datoLeido As String = ""
    ''' <summary>
    ''' Starts at -1 so that the first line read after a reset or a block close is counted as 0.
    ''' </summary>
    Dim contadorLineas As Integer = -1
    Dim archivoEncontrado As Boolean = False
    Dim indicesArchico As New ArrayList
    Dim indiceActual As String = ""
    Dim indiceAnterior As String = ""
    ''' <summary>
    ''' Document number of the group being built in datosLeidosH; indiceAnterior serves only
    ''' GuardarIndices.
    ''' </summary>
    Dim indiceAnteriorH As String = ""
    Dim datosLeidosH As String = ""



    ''' <summary>
    ''' Returns block texts, each line ending in CrLf, without grouping. Example with no markers,
    ''' posicionInicial 0 and posicionFinal 2: lines a..f give counts 0,1,2 and then 0,1,2 again, so
    ''' the result is two blocks of three lines each. Lines read after the last close are not
    ''' returned.
    ''' </summary>
    Public Function LeerArchivoAProcesarSA(datosAProcesar As ArrayList, inicioArchivo As String, finArchivo As String, posicionInicial As Integer, posicionFinal As Integer,
                                           posicionNumeroDocumento As Integer, inicioNumeroDocumento As String, posicionInicialNumeroDocumento As Integer,
                                           posicionFinalNumeroDocumento As String, quitarCarecter As String)
        Dim datCabeceraVerificado As String
        Dim objProcesado As New ArrayList
        Dim objdatoLeido As String = ""
        Dim contadorLineas As Integer = -1
        Dim archivoEncontrado As Boolean = False
        Dim objindicesArchico As New ArrayList
        Dim indiceIdentificador As String
        Dim indiceAnterior As String = ""
        Try

            For i As Integer = 0 To datosAProcesar.Count - 1
                ' A quitarCarecter containing a comma is passed with "," as the third argument,
                ' and any other with "|"; a blank one leaves the line as it is.
                If Not quitarCarecter.Trim = "" Then
                    If quitarCarecter.Contains(",") Then
                        datCabeceraVerificado = QuitarCaracteres.QuitarCaracteresEspeciales(datosAProcesar(i), quitarCarecter, ",")
                    Else
                        datCabeceraVerificado = QuitarCaracteres.QuitarCaracteresEspeciales(datosAProcesar(i), quitarCarecter, "|")
                    End If
                    ' The cleaned line replaces the entry in the caller's list, so the input list
                    ' is changed by this call.
                    datosAProcesar(i) = datCabeceraVerificado
                Else
                    datCabeceraVerificado = datosAProcesar(i)
                End If
                contadorLineas += 1
                If inicioArchivo <> "" Then
                    If datCabeceraVerificado.Contains(inicioArchivo) Then
                        archivoEncontrado = True
                    End If
                Else
                    If contadorLineas = posicionInicial Then
                        archivoEncontrado = True
                    End If
                End If
                If archivoEncontrado Then
                    objdatoLeido = objdatoLeido & datCabeceraVerificado & vbCrLf
                End If

                ' With a marker, every line containing it yields a number, and an empty one is
                ' still recorded when it differs from the last. Without a marker, only the line at
                ' posicionNumeroDocumento within the block counts, and empty numbers are skipped.
                If inicioNumeroDocumento <> "" Then
                    If datCabeceraVerificado.Contains(inicioNumeroDocumento) Then
                        indiceIdentificador = datCabeceraVerificado.SafeSubstring(posicionInicialNumeroDocumento, posicionFinalNumeroDocumento).Replace(inicioNumeroDocumento, "").Trim
                        If Not indiceIdentificador = indiceAnterior Then
                            objindicesArchico.Add(indiceIdentificador)
                        End If
                        indiceAnterior = indiceIdentificador
                    End If
                Else
                    If contadorLineas = posicionNumeroDocumento Then
                        indiceIdentificador = datCabeceraVerificado.SafeSubstring(posicionInicialNumeroDocumento, posicionFinalNumeroDocumento).Trim
                        If Not indiceIdentificador = indiceAnterior AndAlso Not indiceIdentificador = "" Then
                            objindicesArchico.Add(indiceIdentificador)
                        End If
                        indiceAnterior = indiceIdentificador
                    End If
                End If
                If finArchivo <> "" Then
                    If datCabeceraVerificado.Contains(finArchivo) Then
                        ' Closing stores the block and resets the counter, so position-based
                        ' starts and ends are measured again from the next line.
                        objProcesado.Add(objdatoLeido)
                        objdatoLeido = ""
                        contadorLineas = -1
                        archivoEncontrado = False
                    End If
                Else
                    If contadorLineas = posicionFinal Then
                        objProcesado.Add(objdatoLeido)
                        objdatoLeido = ""
                        contadorLineas = -1
                        archivoEncontrado = False
                    End If
                End If
            Next
        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "",
                             ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
        Return objProcesado
    End Function

    ''' <summary>
    ''' Groups consecutive blocks that carry the same document number. Example: three blocks with
    ''' numbers A, A, B give two entries, blocks 1 and 2 joined and block 3 alone. The result always
    ''' ends with the group still being built, so empty input returns one empty string.
    ''' </summary>
    Public Function LeerArchivoAProcesar(nombreArchivoAProcesar As String, rutaArchivoEstable As String, datosAProcesar As ArrayList, inicioArchivo As String, finArchivo As String, posicionInicial As Integer, posicionFinal As Integer,
                                         posicionNumeroDocumento As Integer, inicioNumeroDocumento As String, posicionInicialNumeroDocumento As Integer,
                                         posicionFinalNumeroDocumento As String, quitarCarecter As String, buscarEnLineSiguiente As Boolean, buscarPorIndice As Boolean) As ArrayList
        ' The fields keep their values between calls, so they must be cleared here before the
        ' helpers use them.
        lineaLeida = ""
        datosLeidos.Clear()
        datoLeido = ""
        contadorLineas = -1
        archivoEncontrado = False
        indicesArchico.Clear()
        indiceActual = ""
        indiceAnterior = ""
        indiceAnteriorH = ""
        datosLeidosH = ""
        Try

            For i As Integer = 0 To datosAProcesar.Count - 1
                If quitarCarecter <> "" Then
                    If quitarCarecter.Contains(",") Then
                        lineaLeida = QuitarCaracteres.QuitarCaracteresEspeciales(datosAProcesar(i), quitarCarecter, ",")
                    Else
                        ' A lone "|" turns pipes into spaces instead of going through
                        ' QuitarCaracteresEspeciales.
                        If quitarCarecter = "|" Then
                            lineaLeida = datosAProcesar(i).ToString.Replace("|", " ")
                        Else
                            lineaLeida = QuitarCaracteres.QuitarCaracteresEspeciales(datosAProcesar(i), quitarCarecter, "|")
                        End If
                    End If
                Else
                    lineaLeida = datosAProcesar(i)
                End If
                contadorLineas += 1
                ' BuscarInicioArchivo only opens a block that is not already open, so a repeated
                ' start marker inside a block does nothing.
                BuscarInicioArchivo(inicioArchivo, posicionInicial)
                If archivoEncontrado Then
                    datoLeido = datoLeido & lineaLeida & vbCrLf
                End If

                If inicioNumeroDocumento <> "" Then
                    If lineaLeida.Contains(inicioNumeroDocumento) Then
                        ' The column of the marker replaces the start position, and it stays in
                        ' effect for later lines of this call and for the fallback search below.
                        If buscarPorIndice Then
                            posicionInicialNumeroDocumento = lineaLeida.IndexOf(inicioNumeroDocumento)
                        End If
                        indiceActual = lineaLeida.SafeSubstring(posicionInicialNumeroDocumento, posicionFinalNumeroDocumento).Replace(inicioNumeroDocumento, "").Trim()
                        ' The fallback runs before GuardarIndices, so the number recorded is the
                        ' one taken from a following line when this line had none.
                        BuscarEnLineaSiguiente(buscarEnLineSiguiente, datosAProcesar, i, posicionInicialNumeroDocumento, posicionFinalNumeroDocumento, inicioNumeroDocumento)
                        GuardarIndices()
                    End If
                Else
                    If contadorLineas = posicionNumeroDocumento Then
                        indiceActual = lineaLeida.SafeSubstring(posicionInicialNumeroDocumento, posicionFinalNumeroDocumento).Trim()
                        BuscarEnLineaSiguiente(buscarEnLineSiguiente, datosAProcesar, i, posicionInicialNumeroDocumento, posicionFinalNumeroDocumento, inicioNumeroDocumento)
                        GuardarIndices()
                    End If
                End If
                ' indiceActual is not cleared between blocks, so a block that yields no new number
                ' joins the group of the previous block.
                If finArchivo <> "" Then
                    If lineaLeida.Contains(finArchivo) Then
                        GuardarDatosLeidos()
                    End If
                Else
                    If contadorLineas = posicionFinal Then
                        GuardarDatosLeidos()
                    End If
                End If
            Next
        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "",
                          ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
        ' Adds the last open group, which GuardarDatosLeidos only flushes when a different number
        ' arrives.
        datosLeidos.Add(datosLeidosH)
        Return datosLeidos
    End Function

    ''' <summary>
    ''' Appends the finished block to the current group and flushes that group first when the
    ''' block's number differs from the group's number. The empty check keeps the first block from
    ''' flushing an empty group.
    ''' </summary>
    Private Sub GuardarDatosLeidos()
        If Not indiceActual = indiceAnteriorH AndAlso Not indiceAnteriorH = "" Then
            datosLeidos.Add(datosLeidosH)
            datosLeidosH = ""
            indiceAnteriorH = indiceActual
        End If
        datosLeidosH &= datoLeido
        datoLeido = ""
        ' Closes the block so that BuscarInicioArchivo can open the next one, with positions
        ' counted from 0 again.
        contadorLineas = -1
        archivoEncontrado = False
        indiceAnteriorH = indiceActual
    End Sub

    ''' <summary>
    ''' Records a number only when it is non-empty and differs from the previous one. A, A, B, A
    ''' records A, B, A.
    ''' </summary>
    Private Sub GuardarIndices()
        If Not indiceActual = indiceAnterior AndAlso Not indiceActual = "" Then
            indicesArchico.Add(indiceActual)
        End If
        indiceAnterior = indiceActual
    End Sub

    Private Sub BuscarInicioArchivo(inicioArchivo As String, posicionInicial As Long)
        If Not archivoEncontrado Then
            If inicioArchivo <> "" Then
                If lineaLeida.Contains(inicioArchivo) Then
                    archivoEncontrado = True
                End If
            Else
                If contadorLineas = posicionInicial Then
                    archivoEncontrado = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' When enabled and no number was found, takes the number from the first non-blank line among
    ''' the next five. If the list ends inside that window, the Catch logs the exception and
    ''' indiceActual stays empty.
    ''' </summary>
    Private Sub BuscarEnLineaSiguiente(buscarEnLineSiguiente As Boolean, datosAProcesar As ArrayList, numeroLineas As Long, posicionInicialNumeroDocumento As Long, posicionFinalNumeroDocumento As Long, inicioNumeroDocumento As String)
        Try
            If buscarEnLineSiguiente AndAlso indiceActual = "" Then
                For i As Integer = 1 To 5
                    Dim numeroLineaBuscar As String = datosAProcesar(numeroLineas + i)
                    If Not numeroLineaBuscar.Trim = "" Then
                        indiceActual = numeroLineaBuscar.SafeSubstring(posicionInicialNumeroDocumento, posicionFinalNumeroDocumento).Replace(inicioNumeroDocumento, "").Trim
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "",
                                  ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub


    ''' <summary>
    ''' Treats each line as its own block. The number is field posicionNumeroDocumento, counted from
    ''' zero, after splitting on caracter, and equal numbers on consecutive lines are grouped.
    ''' Example with ";" and position 0: "1;X", "1;Y" and "2;Z" give two entries, the first two
    ''' lines together and the third alone.
    ''' </summary>
    Public Function LeerArchivoAProcesarSeparadoPorCaracter(nombreArchivoAProcesar As String, rutaArchivoEstable As String, datosAProcesar As ArrayList, inicioArchivo As String, finArchivo As String, posicionInicial As Integer, posicionFinal As Integer,
                                                            posicionNumeroDocumento As Integer, inicioNumeroDocumento As String, posicionInicialNumeroDocumento As Integer,
                                                            posicionFinalNumeroDocumento As String, caracter As String) As ArrayList
        lineaLeida = ""
        datosLeidos.Clear()
        datoLeido = ""
        contadorLineas = -1
        archivoEncontrado = False
        indicesArchico.Clear()
        indiceActual = ""
        indiceAnterior = ""
        indiceAnteriorH = ""
        datosLeidosH = ""
        Try

            For z As Integer = 0 To datosAProcesar.Count - 1
                lineaLeida = datosAProcesar(z)
                contadorLineas += 1
                datoLeido = datoLeido & lineaLeida & vbCrLf
                ' The line break is appended before the split, so when the number is the last
                ' field it carries a trailing CrLf.
                Dim datosSepardos As String() = Split(datoLeido, caracter)
                ' A line with too few fields throws here. The loop then stops, and the groups
                ' built so far plus the current group are still returned.
                indiceActual = datosSepardos(posicionNumeroDocumento)
                GuardarIndices()
                GuardarDatosLeidos()
            Next
        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "",
                         ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
        datosLeidos.Add(datosLeidosH)
        Return datosLeidos
    End Function


    Public Function InsertarMensajes() As ArrayList
        Dim objInsertarMensajes As New InsertarMensajes
        Dim Enviado As ArrayList = objInsertarMensajes.ConsolidarMensajes
        Return Enviado
    End Function


    ''' <summary>
    ''' The path is plain concatenation, so rutaArchivoEstable must end with a directory separator,
    ''' and only the file name of nombreArchivoAProcesar is used.
    ''' </summary>
    Public Sub OrdenarEstructuraAlbeNia(datosEstructuraAlbeNia As ArrayList, rutaArchivoEstable As String, nombreArchivoAProcesar As String)
        Try
            EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacion(rutaArchivoEstable & System.IO.Path.GetFileName(nombreArchivoAProcesar), datosEstructuraAlbeNia)
        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "",
                                 ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Scans a pipe-separated file named by a configuration entry and returns the fourth field of
    ''' the first line whose second field, without commas, dots and dashes, occurs in the cleaned
    ''' identification. It returns an empty string when nothing matches or an error occurs.
    ''' </summary>
    Public Function BuscarEmailV(identificacion As String)
        Dim Email As String = String.Empty
        Try
            Dim leerArchivos As New LeerArchivos
            Dim leerArchivo As ArrayList = leerArchivos.LeerArchivo(RutaPrincipal.DatosConfiguracion(88), "")

            For i As Integer = 0 To leerArchivo.Count - 1
                Dim buscarDatos As String() = Split(leerArchivo(i), "|")
                identificacion = identificacion.Replace(",", "").Replace(".", "").Replace("-", "")
                ' Contains accepts partial matches, so a shorter second field found inside the
                ' identification matches, and a blank second field matches any identification.
                If identificacion.Replace("-", "").Trim.Contains(buscarDatos(1).Replace(",", "").Replace(".", "").Replace("-", "")) Then
                    Email = buscarDatos(3)
                    Exit For
                End If
            Next
        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "",
                                  ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
        Return Email
    End Function


End Class
