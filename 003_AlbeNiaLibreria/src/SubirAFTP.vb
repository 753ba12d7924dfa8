' Uploads generated CSV or PDF files to up to four FTP destinations and, for the first
' destination, sends a mail notification. SubirArchivoAFTP decides whether any upload is needed
' and hands each configured destination to SubirArchivosFTP along with its slot index.
' SubirArchivosFTP reads the destination's "|" fields and connects. It builds names from the
' NombreArchivo pattern in DatosConfiguracion(264) and the current time, makes local copies under
' those names and uploads. Only index 0 also uploads the PDF and calls EnviarNotificaciónCorreo.
Imports System.IO
Imports BytesRoad.Net.Ftp
Imports AlbeNia.BaseDatos
Imports AlbeNia.Libreria.StringExtensions

Public Class SubirAFTP
    Dim Eventos As New ProcesarEventos

    Public Sub SubirArchivoAFTP(indicesParaNombreArchivo As ArrayList, datosCorreo As ArrayList, datosParaProcesamiento As ArrayList _
                                , datosAProcesar As ArrayList)
        Try
            Dim subirXcorreo As Boolean = False
            Dim i As Integer

            'Verificar si tiene configurado FTP el CSV en el Procesador , si xiste alguno se sube a FTP (Los EDI no se sube)
            For i = 0 To datosAProcesar.Count - 1
                ' An entry marked "@csv SI" or "@TGCSV SI" enables uploading; one match is enough
                ' and ends the scan, and with none the method returns without connecting.
                If datosAProcesar(i).ToString.Contains("@csv SI") OrElse datosAProcesar(i).ToString.Contains("@TGCSV SI") Then
                    subirXcorreo = True
                    Exit For
                End If
            Next

            'Definir datos Generales de ftp de la configuración general
            Dim datosTodosLosFtp As New ArrayList From {RutaPrincipal.DatosConfiguracion(12) _
                                                    , RutaPrincipal.DatosConfiguracion(291) _
                                                    , RutaPrincipal.DatosConfiguracion(292) _
                                                    , RutaPrincipal.DatosConfiguracion(293)}

            'si está configurada algún FTP se sube
            If subirXcorreo Then

                ' z is passed as numeroLineas, so only the destination from DatosConfiguracion(12)
                ' gets the PDF upload and notification; if that slot is empty, no destination gets
                ' them.
                For z As Integer = 0 To datosTodosLosFtp.Count - 1
                    Dim datosFtpAUsar As String() = Split(datosTodosLosFtp(z), "|")
                    ' A destination is skipped unless it has at least two "|" fields and a
                    ' non-empty first field; an exception from the callee lands in the Catch below
                    ' and skips the remaining destinations.
                    If datosFtpAUsar.Length >= 2 Then
                        If Not datosFtpAUsar(0) = "" Then
                            SubirArchivosFTP(indicesParaNombreArchivo, datosCorreo, datosParaProcesamiento, z, datosTodosLosFtp(z))
                        End If
                    End If
                Next

            End If


        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try

    End Sub

    ''' <summary>
    ''' ftpConfigurado needs at least 12 "|" fields; indexes 1, 3 to 7, 10 and 11 are read. These
    ''' reads, Connect, Login and the name pattern below run outside the Try, so a short or
    ''' non-numeric setting throws to the caller.
    ''' </summary>
    Public Sub SubirArchivosFTP(ByVal indicesParaNombreArchivo As ArrayList, ByVal datosCorreo As ArrayList, ByVal datosParaProcesamiento As ArrayList _
                                , numeroLineas As Integer, ftpConfigurado As String)
        Dim datosFtp = Split(ftpConfigurado.ToString, "|")
        Dim archivosAProcesar As New ArrayList
        Dim ftpR, ftpU As String
        Dim NombreDeArchivoRNUevo As String
        Dim ExtSubir, ExtREsp, PDFExt, multNombreArCSV As String
        Dim rutaDeArchivoLocal As String = ""
        ' Field 4 is the remote path prefix; it may hold the token %F, which asks for dated
        ' year/month/day folders.
        Dim tipoArchivoASubir As String = datosFtp(4).ToString.Trim
        Dim tipoArchivoASubirOriginal As String = datosFtp(10).ToString.Trim
        Dim tipoArchivoASubirCSVU As String = datosFtp(11).ToString.Trim
        ' Field 5 picks the mode: "csv" or "csvu" uploads the named CSV set, "pdf" uploads every
        ' file of the local folder, and any other value only connects and disconnects.
        Dim ext = datosFtp(5).ToString.Trim
        Dim transferTypeCode As Integer = datosFtp(7)

        ' Criar uma nova instancia de cliente ftp
        Dim cliente As New FtpClient
        ' Field 1 must convert to Boolean, field 3 is the trimmed host, field 6 the third Connect
        ' argument, field 7 the first argument of every FtpClient call, and fields 10 and 11 go to
        ' Login.
        cliente.PassiveMode = datosFtp(1)
        cliente.Connect(transferTypeCode, datosFtp(3).ToString.Trim, datosFtp(6))
        cliente.Login(transferTypeCode, tipoArchivoASubirOriginal, tipoArchivoASubirCSVU)

        ' The first line of DatosConfiguracion(264) containing NombreArchivo, stripped of
        ' "NombreArchivo=", is split on commas. Parts 0 and 1 are name prefixes, 2 and 3 the text
        ' swapped in the companion's remote name, 4 the companion's local suffix, 5 and 6 DateTime
        ' formats.
        Dim multNombreArCsvU As String() = Split(RutaPrincipal.DatosConfiguracion(264).ToString, vbCrLf)
        Dim multNombreArCSVUString As String() = Nothing
        For f As Integer = 0 To multNombreArCsvU.Length - 1
            If multNombreArCsvU(f).Contains("NombreArchivo") Then
                multNombreArCSVUString = Split(multNombreArCsvU(f).Replace("NombreArchivo=", ""), ",")
                Exit For
            End If
        Next

        ' Example: parts P, O, .a, .b, .c, F1, F2 give multNombreArCSV = P + now in F1 + now in
        ' F2, and the original-style name O + now in F1.
        multNombreArCSV = multNombreArCSVUString(0) & DateTime.Now.ToString(multNombreArCSVUString(5)) _
            & DateTime.Now.ToString(multNombreArCSVUString(6))

        Dim multNombreArCSVOriginal As String = multNombreArCSVUString(1) & DateTime.Now.ToString(multNombreArCSVUString(5))
        ExtSubir = multNombreArCSVUString(2)
        ExtREsp = multNombreArCSVUString(3)
        PDFExt = multNombreArCSVUString(4)

        'si el FTP a subir es por OS
        Try
            If ext = "csv" Or ext = "csvu" Then

                Dim nombreCSVSinExt As String

                ' When DatosConfiguracion(276) is set, the first character is dropped before
                ' "_pdf" is removed, so "Xabc_pdf" becomes "abc".
                If RutaPrincipal.DatosConfiguracion(276) Then
                    nombreCSVSinExt = SafeSubstring(indicesParaNombreArchivo(0).ToString, 1, indicesParaNombreArchivo(0).ToString.Length - 1).Replace("_pdf", "")
                Else
                    nombreCSVSinExt = indicesParaNombreArchivo(0).Replace("_pdf", "")
                End If

                'verificar si el archivo NO es PDF, Subir 
                rutaDeArchivoLocal = Path.Combine(RutaPrincipal.DatosConfiguracion(97), nombreCSVSinExt & ".csv")

                'Si el nombre debe llevar el ID del EDI procesado
                If RutaPrincipal.DatosConfiguracion(265) Then
                    ' Appends the last index entry, so a first index "abc_pdf" and a last index
                    ' "77" give abc77.csv in the DatosConfiguracion(97) folder.
                    rutaDeArchivoLocal = Path.Combine(RutaPrincipal.DatosConfiguracion(97), nombreCSVSinExt & indicesParaNombreArchivo(indicesParaNombreArchivo.Count - 1).Replace("_pdf", "") & ".csv")
                End If

                'Nombre de archivo a subir
                NombreDeArchivoRNUevo = tipoArchivoASubir & multNombreArCSV & ".csv"

                ' With %F the year, year/month and year/month/day folders are created in turn and
                ' the file goes into the day folder; if any of these calls throws, the name falls
                ' back to the prefix without dated folders.
                If tipoArchivoASubir.Contains("%F") Then
                    Try
                        Dim fechaRuta As String = DateTime.Now.ToString("yyyy")
                        'Crear carpeta año
                        cliente.CreateDirectory(transferTypeCode, tipoArchivoASubir.Replace("%F", "") & fechaRuta)
                        fechaRuta = DateTime.Now.ToString("yyyy/MM")
                        'Crear carpeta mes
                        cliente.CreateDirectory(transferTypeCode, tipoArchivoASubir.Replace("%F", "") & fechaRuta)
                        fechaRuta = DateTime.Now.ToString("yyyy/MM/dd")
                        'Crear carpeta dia
                        cliente.CreateDirectory(transferTypeCode, tipoArchivoASubir.Replace("%F", "") & fechaRuta)

                        Dim carpetaActual As String = DateTime.Now.ToString("yyyy/MM/dd") & "/"
                        NombreDeArchivoRNUevo = tipoArchivoASubir.Replace("%F", "") & carpetaActual & multNombreArCSV & ".csv"

                    Catch ex As Exception
                        NombreDeArchivoRNUevo = tipoArchivoASubir.Replace("%F", "") & multNombreArCSV & ".csv"
                    End Try
                End If


                'Renombrar el archivo CSV, igual el nombre del archivo CSV con el nombre del archivo PDF
                Dim errCopiaDeArchivos As Boolean = False
                ' Makes two copies in the same folder: the CSV under the new timestamped name, and
                ' the companion file (".csv" replaced by part 4 anywhere in the path) under the
                ' original-style name with a .csv extension.
                Try
                    File.Copy(rutaDeArchivoLocal, rutaDeArchivoLocal.Replace(Path.GetFileName(rutaDeArchivoLocal), multNombreArCSV & ".csv"), True)

                    'Copiar tambien el csv con el nombre original
                    File.Copy(rutaDeArchivoLocal.Replace(".csv", multNombreArCSVUString(4)), rutaDeArchivoLocal.Replace(Path.GetFileName(rutaDeArchivoLocal), multNombreArCSVOriginal & ".csv"), True)

                    errCopiaDeArchivos = True
                Catch ex As Exception
                    ' The flag is set on success and on failure alike, so the uploads below run
                    ' either way and a failed copy is only logged.
                    errCopiaDeArchivos = True
                    Eventos.ProcesarEventos(RutaPrincipal.EventoError, Path.GetFileName(rutaDeArchivoLocal), tipoArchivoASubir, ex.Message, ex.StackTrace, "", "", "", "", "", "", "")
                End Try


                'Guardar en el FTP
                If errCopiaDeArchivos Then
                    ' Uploads the CSV under its new remote name and the companion under that name
                    ' with part 2 replaced by part 3; the sources are the original local files,
                    ' not the copies. Success and failure write the same EventoFTPU entry.
                    Try
                        ' Guardar el archivo en el servidor remoto
                        cliente.PutFile(transferTypeCode, NombreDeArchivoRNUevo, rutaDeArchivoLocal)

                        cliente.PutFile(transferTypeCode, NombreDeArchivoRNUevo.Replace(ExtSubir, ExtREsp), rutaDeArchivoLocal.Replace(".csv", multNombreArCSVUString(4)))

                        Eventos.ProcesarEventos(RutaPrincipal.EventoFTPU, Path.GetFileName(rutaDeArchivoLocal), tipoArchivoASubir, "", "", "", "", "", "", "", "", "")
                    Catch ex As Exception
                        Eventos.ProcesarEventos(RutaPrincipal.EventoFTPU, Path.GetFileName(rutaDeArchivoLocal), tipoArchivoASubir, "", "", "", "", "", "", "", "", "")
                    End Try

                    'si es la primer vez que entra 'Como es CSV sube el pdf, y toma el nombre original del pdf
                    If numeroLineas = 0 Then

                        'Renombrar el archivo pdf, con el nombre sin ID del archivo CSV + pdf
                        Try
                            ' Every "csv" in the path becomes "pdf" to find the matching PDF
                            ' beside the CSV; a failed copy is only printed to the console.
                            File.Copy(rutaDeArchivoLocal.Replace("csv", "pdf"), rutaDeArchivoLocal.Replace(Path.GetFileName(rutaDeArchivoLocal), multNombreArCSV & ".pdf"), True)
                        Catch ex As Exception
                            Console.WriteLine(ex.Message)
                        End Try

                        ' The remote PDF name is the CSV remote name with every "csv" made "pdf";
                        ' the next PutFile has no Try of its own, so a failure skips the
                        ' notification and goes to the outer Catch.
                        NombreDeArchivoRNUevo = NombreDeArchivoRNUevo.Replace("csv", "pdf")

                        'Subir archivo pdf
                        cliente.PutFile(transferTypeCode, NombreDeArchivoRNUevo, rutaDeArchivoLocal.Replace("csv", "pdf"))
                        Eventos.ProcesarEventos(RutaPrincipal.EventoFTPU, Path.GetFileName(rutaDeArchivoLocal), tipoArchivoASubir, "", "", "", "", "", "", "", "", "")
                    End If

                    ftpR = ""
                    ftpU = ""

                    ' Builds the single five-field record that EnviarNotificaciónCorreo receives:
                    ' the local CSV name, two empty fields, the path of the renamed copy and an
                    ' empty last field.
                    archivosAProcesar.Add(Path.GetFileName(rutaDeArchivoLocal) & "|" & ftpR & "|" & ftpU & "|" & rutaDeArchivoLocal.Replace(Path.GetFileName(rutaDeArchivoLocal), multNombreArCSV & ".csv") & "|" & "")

                    'Enviar notificacion de correo de archivoFTP
                    If numeroLineas = 0 Then
                        EnviarNotificaciónCorreo(archivosAProcesar, datosCorreo, datosParaProcesamiento)
                    End If
                End If

                'Si es pdf        
            ElseIf ext = "pdf" Then

                ' Each file in the DatosConfiguracion(97) folder is uploaded; without %F the
                ' remote name is the prefix plus the file's own name. A failure is printed and the
                ' loop moves on to the next file.
                Dim ArchivosAEliminar As String() = Directory.GetFiles(RutaPrincipal.DatosConfiguracion(97))
                For z = 0 To ArchivosAEliminar.Length - 1
                    Try
                        Dim nombreArchivo As String = tipoArchivoASubir & Path.GetFileName(ArchivosAEliminar(z))

                        If tipoArchivoASubir.Contains("%F") Then
                            Dim carpetaactual1 As String = DateTime.Now.ToString("yyyy/MM/dd") & "/"
                            nombreArchivo = tipoArchivoASubir & carpetaactual1 & multNombreArCSV & ".csv"
                        End If

                        rutaDeArchivoLocal = ArchivosAEliminar(z)
                        cliente.PutFile(transferTypeCode, nombreArchivo, rutaDeArchivoLocal)
                        Eventos.ProcesarEventos(RutaPrincipal.EventoFTPU, Path.GetFileName(rutaDeArchivoLocal), tipoArchivoASubir, "", "", "", "", "", "", "", "", "")
                        MoverYEliminarArchivos.EliminarArchivo(nombreArchivo)
                    Catch ex As Exception
                        Console.WriteLine(ex.Message)
                    End Try
                Next

            End If

            'Cerrar las conecciones FTP
            cliente.Disconnect(transferTypeCode)

        Catch ex As Exception
            ' Disconnects on failure as well, then logs with the exception message;
            ' rutaDeArchivoLocal is still empty if the failure came before it was set.
            cliente.Disconnect(transferTypeCode)
            Eventos.ProcesarEventos(RutaPrincipal.EventoFTPU, Path.GetFileName(rutaDeArchivoLocal), tipoArchivoASubir, ex.Message, ex.StackTrace, "", "", "", "", "", "", "")
        End Try

    End Sub

    ''' <summary>
    ''' Prefixes each entry of datosCorreosC(5) with the trimmed first line of the .ini file named
    ''' by DatosConfiguracion(0), then sends the mail. The change is made in the caller's list
    ''' itself, so calling twice with the same list prefixes the entries twice.
    ''' </summary>
    Private Sub EnviarNotificaciónCorreo(indicesParaNombreArchivo As ArrayList, datosCorreosC As ArrayList, datosParaProcesamiento As ArrayList)

        Dim destinat As New ArrayList
        Dim EnviarMail As New EnviarCorreos
        Dim LeerArchivos As New LeerArchivos
        Dim rutaConfiguracion As String = RutaPrincipal.RutaConfigOAgregarTags & RutaPrincipal.DatosConfiguracion(0) & ".ini"
        Dim LecturaGral As ArrayList = LeerArchivos.LeerArchivo(rutaConfiguracion, "")

        'Buscar claves en configuracion
        Dim correo As ArrayList = datosCorreosC(5)
        For z As Integer = 0 To correo.Count - 1
            correo(z) = LecturaGral(0).trim & correo(z)
        Next
        datosCorreosC(5) = correo

        'ENVIAR CORREO
        EnviarMail.EnviarPorCorreo(indicesParaNombreArchivo, datosCorreosC, datosParaProcesamiento, 5, True, destinat)

    End Sub


End Class
