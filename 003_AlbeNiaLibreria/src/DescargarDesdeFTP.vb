' Downloads files from remote servers into the folder named by configuration entry 30.
' DescargarArchivoDesdeFTP reads up to four pipe-separated connection strings from configuration
' and hands each usable one to DescargaDirecta. DescargaDirecta lists a remote folder with the
' BytesRoad FtpClient, downloads each item whose ItemType is not zero, applies the configured
' after-download action and logs an FTP event. WINSCP_Descargararchivos fetches a given list of
' names over SFTP with WinSCP. Both download paths check the local target with
' EstaDentroDeCarpeta, and an error on one file is logged without stopping the loop.
Imports System.IO
Imports BytesRoad.Net.Ftp
Imports WinSCP
Imports BytesRoad.Net

Public Class DescargarDesdeFTP
    Private ReadOnly Eventos As New ProcesarEventos

    Public Sub DescargarArchivoDesdeFTP()
        Try
            Dim GuardarFTP As New ArrayList
            ' Entries 4 and 294 to 296 each hold one connection string. A string with fewer than
            ' two fields, or with a blank first field, is skipped.
            GuardarFTP.Add(RutaPrincipal.DatosConfiguracion(4))
            GuardarFTP.Add(RutaPrincipal.DatosConfiguracion(294))
            GuardarFTP.Add(RutaPrincipal.DatosConfiguracion(295))
            GuardarFTP.Add(RutaPrincipal.DatosConfiguracion(296))
            For Each ftpConfigurado As String In GuardarFTP
                Dim archivoConfigurado As String() = Strings.Split(ftpConfigurado, "|")
                If archivoConfigurado.Length >= 2 Then
                    If archivoConfigurado(0).Trim <> "" Then
                        Me.DescargaDirecta(ftpConfigurado)
                    End If
                End If
            Next
        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub

    Private Sub DescargaDirecta(ftpConfigurado As String)
        Dim PAR As New PartirDatosENR
        ' Field layout: 1 passive mode, 3 host, 4 remote folder, 6 port, 7 timeout, 8
        ' after-download action, 10 user, 11 password.
        Dim archivoConfigurado As String() = Strings.Split(ftpConfigurado, "|")
        Try
            Dim rutadestino As String = RutaPrincipal.DatosConfiguracion(30).ToString.Trim
            Dim carpetaorigen = archivoConfigurado(4).ToString.Trim
            Dim servidor = archivoConfigurado(3).ToString.Trim
            Dim usuario = archivoConfigurado(10).ToString.Trim
            Dim password = archivoConfigurado(11).ToString.Trim
            ' Implicit string-to-Integer conversion. A non-numeric port or timeout throws to the
            ' outer Catch, which skips this server.
            Dim puerto As Integer = archivoConfigurado(6).ToString.Trim
            Dim DespuesDeProcesarArchivo = archivoConfigurado(8).ToString.Trim
            Dim ftp As FtpClient = Nothing
            Dim timeout As Integer = archivoConfigurado(7)
            ftp = New FtpClient
            ftp.PassiveMode = archivoConfigurado(1)
            Dim resultado As FtpResponse
            Dim archivosftp As FtpItem()
            ' The first attempt lists the folder by its full path. On any failure the Catch
            ' reconnects, logs in again, walks the path one segment at a time with ChangeDirectory
            ' and lists the current folder. An exception raised inside that Catch reaches the
            ' outer handler.
            Try
                resultado = ftp.Connect(timeout, servidor, puerto)
                ftp.Login(timeout, usuario, password)
                resultado = ftp.SendCommand(timeout, "SITE DIRSTYLE")
                archivosftp = ftp.GetDirectoryList(timeout, carpetaorigen)
            Catch ex As Exception
                Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
                resultado = ftp.Connect(timeout, servidor, puerto)
                ftp.Login(timeout, usuario, password)
                resultado = ftp.SendCommand(timeout, "SITE DIRSTYLE")
                ftp.Login(timeout, usuario, password)
                ' "/in/pedidos/" gives "", "in", "pedidos", ""; the blank pieces from the leading
                ' and trailing slashes are skipped.
                Dim carpetas() As String = Strings.Split(carpetaorigen, "/")
                For Each cadena As String In carpetas
                    If cadena.Trim <> "" Then
                        ftp.ChangeDirectory(timeout, cadena)
                    End If
                Next
                archivosftp = ftp.GetDirectoryList(timeout)

            End Try
            For Each item As FtpItem In archivosftp
                Try
                    If item.ItemType <> 0 Then
                        ' The target is rebuilt for each item, so one item's path never carries
                        ' over to the next.
                        rutadestino = RutaPrincipal.DatosConfiguracion(30)
                        rutadestino = Path.Combine(rutadestino, item.Name)
                        ' Path.Combine with a rooted name or one holding ".." could point outside
                        ' the download folder, and such items are skipped.
                        If Not EstaDentroDeCarpeta(RutaPrincipal.DatosConfiguracion(30), rutadestino) Then
                            Continue For
                        End If
                        ' Any existing local copy is removed before GetFile writes the new one.
                        EliminarArchivo(rutadestino)
                        ftp.GetFile(timeout, rutadestino, Path.Combine(carpetaorigen, item.Name))
                        ' The remote delete or rename runs only after GetFile has returned without
                        ' throwing.
                        Me.DespuesDeDescargarFTP(ftp, timeout, DespuesDeProcesarArchivo, carpetaorigen, item.Name)
                        ' Entry 260 describes the detail format. Its split values and the local
                        ' path are logged as an FTP event.
                        Dim otrosDatosFormatoDetalle As String = RutaPrincipal.DatosConfiguracion(260)
                        Dim ValoresBaseDeDatos As ArrayList = PAR.PartirDatosPAraProcesamiento("", otrosDatosFormatoDetalle)
                        Eventos.ProcesarEventosMultiples(rutadestino, RutaPrincipal.EventoFTP, otrosDatosFormatoDetalle, ValoresBaseDeDatos)
                    End If
                Catch ex As Exception
                    Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
                End Try
            Next
        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try

    End Sub
    Private Sub DespuesDeDescargarFTP(ftp As FtpClient, timeout As Integer, DespuesDeDescargarArchivo As String, archivoRemoto As String, archivoFTP As String)
        Try
        ' "Borrar" deletes the remote file, "Renombrar" prefixes "Procesado_" to its name on the
        ' server, and any other value only logs "ArchivosDescargados" with the file name.
        Select Case DespuesDeDescargarArchivo
            Case "Borrar"
                ftp.DeleteFile(timeout, Path.Combine(archivoRemoto, archivoFTP))
            Case "Renombrar"
                ftp.RenameFile(timeout, Path.Combine(archivoRemoto, archivoFTP), Path.Combine(archivoRemoto, "Procesado_" & archivoFTP))
            Case Else
                    Eventos.ProcesarEventos("ArchivosDescargados", archivoFTP, "", "", "", "", "", "", "", "", "", "")
            End Select

        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Opens one SFTP session for all the names, using the same field layout as DescargaDirecta.
    ''' Open fails if the server's host key does not match the pinned fingerprint.
    ''' </summary>
    Public Sub WINSCP_Descargararchivos(ftpConfigurado As String, archivosADescargar As ArrayList)
        Dim archivoConfigurado As String() = Strings.Split(ftpConfigurado, "|")
        Try
            Dim rutadestino As String = RutaPrincipal.DatosConfiguracion(30).ToString.Trim
            Dim carpetaorigen = archivoConfigurado(4).ToString.Trim
            Dim servidor = archivoConfigurado(3).ToString.Trim
            Dim usuario = archivoConfigurado(10).ToString.Trim
            Dim password = archivoConfigurado(11).ToString.Trim
            Dim sessionOptions As New SessionOptions()
            With sessionOptions
                .Protocol = Protocol.Sftp
                .HostName = servidor
                .UserName = usuario
                .Password = password
                .SshHostKeyFingerprint = "ssh-rsa 2048 df:86:59:ac:97:eb:fc:f2:e1:19:af:5d:90:6d:aa:9f"
            End With

            Using session As New Session()
                ' Connect
                session.Open(sessionOptions)
                For f As Integer = 0 To archivosADescargar.Count - 1
                    Try
                        ' Each name is appended to the local folder with "\" and to the remote
                        ' folder with "/".
                        rutadestino = RutaPrincipal.DatosConfiguracion(30).ToString.Trim & "\" & archivosADescargar(f)
                        If Not EstaDentroDeCarpeta(RutaPrincipal.DatosConfiguracion(30).ToString.Trim, rutadestino) Then
                            Continue For
                        End If
                        carpetaorigen = archivoConfigurado(4).ToString.Trim & "/" & archivosADescargar(f)
                        ' With remove False the remote file is kept. Check() throws when the
                        ' transfer failed, and the per-file Catch logs it.
                        session.GetFiles(carpetaorigen, rutadestino, False).Check()
                    Catch ex As Exception
                        Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
                    End Try
                Next
            End Using
        Catch ex As Exception
            Eventos.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
        End Try


    End Sub

    ''' <summary>
    ''' Resolves both paths to full form and compares them without regard to case. A blank folder
    ''' means the current directory.
    ''' </summary>
    Private Shared Function EstaDentroDeCarpeta(carpeta As String, ruta As String) As Boolean
        Dim carpetaTexto As String = If(carpeta Is Nothing, "", carpeta.ToString.Trim)
        If carpetaTexto = "" Then carpetaTexto = "."
        ' The trailing separator stops "C:\Datos" from matching "C:\Datos2\x" and rejects the
        ' folder itself as a target.
        Dim carpetaCompleta As String = Path.GetFullPath(carpetaTexto).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim rutaCompleta As String = Path.GetFullPath(ruta)
        Return rutaCompleta.StartsWith(carpetaCompleta, StringComparison.OrdinalIgnoreCase)
    End Function

End Class
