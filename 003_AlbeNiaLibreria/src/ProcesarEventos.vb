Imports System.Text.Json
Imports AlbeNia.BaseDatos
Imports BytesRoad.Net.Ftp
Imports System.IO
Imports Newtonsoft.Json
Imports WinSCP
Imports System.Text.Json.Serialization
Imports NPOI.HSSF
Imports NPOI.XSSF
Imports NPOI.SS.UserModel
Imports System.Net.Http.Headers
Imports System.Net.Http
Imports Serilog
Imports Serilog.Events

Public Class ProcesarEventos

    Public Sub ProcesarEventos(tipoEvento As String, Optional RutaArchivoAEnviar As String = "", Optional encabezadoNomina As String = "", Optional NITProveedor As String = "", Optional Mensaje As String = "", Optional Detalles As String = "", Optional parametro6 As String = "", Optional parametro7 As String = "", Optional parametro8 As String = "", Optional parametro9 As String = "", Optional rutaS3 As String = "", Optional empresaIdentificador As String = "")
        ' Apostrophes are removed from every field. Parameters 4 and 5 also turn "_" into "*" and
        ' CRLF into "/", so the printed line stays on one line.
        Dim eventoArchivo = Date.Now.ToString("yyyy-MM-dd") & "|" & Date.Now.ToString("HH:mm:ss") & "|" + tipoEvento.Replace("'", "") & "|" + RutaArchivoAEnviar.Replace("'", "") & "|" + encabezadoNomina.Replace("'", "") & "|" & NITProveedor.Replace("'", "") & "|" & Mensaje.Replace("'", "").Replace("_", "*").Replace(vbCrLf, "/") & "|" & Detalles.Replace("'", "").Replace("_", "*").Replace(vbCrLf, "/") & "|" & parametro6.Replace("'", "") & "|" & parametro7.Replace("'", "") & "|" & parametro8.Replace("'", "") & "|" & parametro9.Replace("'", "") & "|" & rutaS3.Replace("'", "")
        Dim archivoProcesado As String = NITProveedor 'tipoEvento
        Dim RutaProcesados As String
        ' This is true whenever configuration is loaded. Index 96 must then exist, or this line
        ' throws outside the Try. Otherwise the processed file falls back to NITProveedor.
        If RutaPrincipal.DatosConfiguracion.Count - 1 >= 0 Then
            RutaProcesados = System.IO.Path.Combine(RutaPrincipal.DatosConfiguracion(96), "Procesados", System.IO.Path.GetFileName(RutaArchivoAEnviar))
            archivoProcesado = RutaProcesados
        End If

        If encabezadoNomina.Contains("_") AndAlso Not String.IsNullOrEmpty(encabezadoNomina.Split("_")(0).Trim()) Then
            Try

                ' The key is the text before the first "_", trimmed, with "-" removed and "&&"
                ' decoded to "_". For example, "FE-0&&1_rest" gives "FE0_1". The split happens
                ' before encabezadoNomina is decoded, so an encoded underscore stays inside the number.
                Dim numeroDocumento As String = encabezadoNomina.Split("_")(0).Trim().Replace("-", "").Replace("&&", "_")
                Dim fechaHora As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
                ' The document of the latest event is the one being processed: callers that only
                ' know it as DocumentoIndiceAProcesar file their errors under the same key.
                DocumentoIndiceAProcesar = encabezadoNomina.Split("_")(0).Trim()
                encabezadoNomina = encabezadoNomina.Replace("&&", "_")

                If dictGuardarEventoProcesamiento.ContainsKey(numeroDocumento) Then

                    Dim eventosActuales = dictGuardarEventoProcesamiento(numeroDocumento)
                    Dim nuevoEvento = $"{fechaHora} {tipoEvento} | {RutaArchivoAEnviar} | {encabezadoNomina} | {Mensaje}"
                    dictGuardarEventoProcesamiento(numeroDocumento) = eventosActuales & vbCrLf & nuevoEvento

                Else

                    Dim EventosNuevos = fechaHora & " " & "Archivo A Procesar" & " | " & RutaArchivoAEnviar & vbCrLf & fechaHora & " " & "Empresa Identificador" & " | " & empresaIdentificador & vbCrLf & fechaHora & " " & "Archivo Procesado" & " | " & archivoProcesado & vbCrLf & fechaHora & " " & "Configuracion" & " | " & Detalles & vbCrLf & fechaHora & " " & tipoEvento & " | " & encabezadoNomina & " | " & Mensaje

                    dictGuardarEventoProcesamiento.Add(numeroDocumento, EventosNuevos)
                End If
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
        End If

        If tipoEvento = "Inicio Ejecucion" Then
            Console.WriteLine("************************************************************")
        End If
        ' This prints for every call, whether or not the event was stored.
        Console.WriteLine(eventoArchivo)

    End Sub
    Public Sub ProcesarEventosV1(tipoEvento As String, numeroDocumento As String, archivoProcesado As String, archivoAProcesar As String, empresaIdentificador As String, configuracion As String, mensaje As String, claseActual As String)

        Dim eventos As String = ""
        Dim fechaHora As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")

        If Not String.IsNullOrEmpty(numeroDocumento) Then
            Try

                ' The number is used as given, without ProcesarEventos's normalization. "FE-001" stored here
                ' and "FE-001_x" passed to ProcesarEventos end up under different keys.
                If dictGuardarEventoProcesamiento.ContainsKey(numeroDocumento) Then

                    Dim eventosActuales = dictGuardarEventoProcesamiento(numeroDocumento)
                    Dim nuevoEvento = $"{fechaHora} {tipoEvento} | {archivoAProcesar} | {numeroDocumento} | {mensaje}"
                    eventos = nuevoEvento
                    dictGuardarEventoProcesamiento(numeroDocumento) = eventosActuales & vbCrLf & nuevoEvento


                Else

                    Dim EventosNuevos = fechaHora & " " & "Archivo A Procesar" & " | " & archivoAProcesar & vbCrLf & fechaHora & " " & "Empresa Identificador" & " | " & empresaIdentificador & vbCrLf & fechaHora & " " & "Archivo Procesado" & " | " & archivoProcesado & vbCrLf & fechaHora & " " & "Configuracion" & " | " & configuracion & vbCrLf & fechaHora & " " & tipoEvento & " | " & mensaje

                    eventos = EventosNuevos
                    dictGuardarEventoProcesamiento.Add(numeroDocumento, EventosNuevos)
                End If

            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
        End If

        If tipoEvento = "Inicio Ejecucion" Then
            Console.WriteLine("************************************************************")
        End If
        ' Only the lines added by this call are printed. With an empty number, nothing is stored
        ' and an empty line is printed.
        Console.WriteLine(eventos)


    End Sub

    Public Sub BorrarDatosProcesamiento(borrado As String)

        ' "T" also clears the start events. Any other value keeps them. The per-document
        ' dictionary is always cleared.
        If borrado = "T" Then
            GuardarEventoProcesamiento.Clear()
            GuardarEventoInicioProcesamiento.Clear()
        Else
            GuardarEventoProcesamiento.Clear()
        End If
        dictGuardarEventoProcesamiento.Clear()
    End Sub

    Public Sub EscribirEventos(tipoEvento As String, mensaje As String)
        Dim array = Split(mensaje, "|")
        For Each dato In array
            If dato <> "" Then
                ' The padding guarantees indices 0 to 4 exist, and absent fields arrive as " ".
                ' For example, "a.xml" splits into "a.xml", " ", " ", " ", " ", " ", "". A "&&" in
                ' a record is split here, so it never reaches ProcesarEventos's "&&" decoding.
                dato = dato & "& & & & & &"
                Dim eventosMemoria = Split(dato, "&")
                ProcesarEventos(tipoEvento, eventosMemoria(0), eventosMemoria(1), eventosMemoria(2), eventosMemoria(3), eventosMemoria(4))
            End If
        Next
    End Sub
    Public Sub ProcesarEventosMultiples(nombreArchivos As String, tipoEvento As String, tagsParaProcesamiento As String, datosTags As ArrayList)

        '***** Guardar Tags Leidos del XML de Documentos Comerciales
        For Each j In datosTags
            ' The first "|" segment becomes the document key in ProcesarEventos. For example, "DOC1|val"
            ' becomes "DOC1_val", which gives the key "DOC1".
            j = j.ToString.Replace("|", "_")

            ProcesarEventos(tipoEvento, Path.GetFileName(nombreArchivos), j)
        Next

    End Sub


End Class
