' Turns a chosen set of invoice PDFs into tagged text message files, one per Nit. The button
' handler stores the picked paths in Archivos. SybeNoNoEnviarCorreos then sets the two working
' directories and calls AgruparporNits, which copies each PDF into DirectorioCopiaPDF and groups
' file names by the Nit read from its metadata. For each group, the metadata of the group's first
' copied PDF fills a message, which InsertarMensajes writes to the input directory. The
' directories must be set before grouping, because grouping copies into DirectorioCopiaPDF.
Imports AlbeNia.Libreria

Public Class fEnviarPorCorreo
    ''' <summary>
    ''' Set by SybeNoNoEnviarCorreos and read by AgruparporNits, which copies each selected PDF into
    ''' it.
    ''' </summary>
    Dim DirectorioCopiaPDF$ = ""
    Dim DirectorioEntrada$ = ""
    Dim ExtraerMetadata As New ExtraerMetaData

    Dim OperacionesComunesMensajes As New OperacionesComunesMensajes
    Dim ConvertirFechas As New AlbeNia.Libreria.ConvertirFechas

    ''' <summary>
    ''' Filled by the file dialog and Nothing until the user picks files; in that case grouping
    ''' throws, and the exception message is returned as the status.
    ''' </summary>
    Dim Archivos() As String = Nothing


    ''' <summary>
    ''' Returns "0" on success, otherwise the message of the first exception raised during the run;
    ''' message files written before the failure remain.
    ''' </summary>
    Public Function SybeNoNoEnviarCorreos()
        Dim Estado$ = "0"
        Try
            If Application.StartupPath.Contains(RutaDebug) Then
                DirectorioEntrada = "C:\AlbeNia\NRA\Entrada\"
                DirectorioCopiaPDF = "C:\AlbeNia\NRA\CopiaPDF\"
            Else
                DirectorioCopiaPDF = System.IO.Path.GetFullPath(RutaInstalacion)

                ' Both paths keep the installed path up to "Adaptador". This line must run before
                ' the next one overwrites DirectorioCopiaPDF. If "Adaptador" is absent, IndexOf
                ' gives -1 and Substring throws.
                DirectorioEntrada = DirectorioCopiaPDF.Substring(0, DirectorioCopiaPDF.IndexOf("Adaptador")) + "\Procesados\Procesados\"
                DirectorioCopiaPDF = DirectorioCopiaPDF.Substring(0, DirectorioCopiaPDF.IndexOf("Adaptador")) + "\CopiaPDF\"
            End If

            Dim ArchivosAgrupados As ArrayList = AgruparporNits(Archivos)

            For Each Archivo In ArchivosAgrupados
                Dim NomArchivo As String = CStr(Archivo)
                ' Group strings start with a comma, for example ",A,C", so index 1 is the first
                ' file, A, and its copy supplies the metadata for the whole group.
                Dim PDFCopiar As String = DirectorioCopiaPDF + Archivo.ToString.Split(",")(1) + ".pdf"

                Dim ParametrosEnvio As ArrayList = ExtraerMetadata.ExtraerMetadata(PDFCopiar)
                ' The third metadata entry holds "(Key: value)" pairs separated by "),". Only the
                ' text between the first and second colon is kept as the value, and keys not
                ' listed below are dropped.
                Dim Facturas() As String = Split(ParametrosEnvio(2), "),")
                Dim Mensaje As ArrayList
                Mensaje = New ArrayList
                Mensaje.Add("InIcIo")

                For I = 0 To Facturas.Length - 1
                    If Facturas(I).ToString.Trim <> "" Then
                        Dim ParaExtrearContenido() As String = Split(Facturas(I), ":")
                        Select Case ParaExtrearContenido(0).Replace("(", "").Trim
                            Case "Factura de Venta No."
                                Mensaje.Add("@p00 " + ParaExtrearContenido(1).Trim)
                            Case "Señores"
                                Mensaje.Add("@p01 " + ParaExtrearContenido(1).Trim)
                            Case "Nit"
                                Mensaje.Add("@p02 " + ParaExtrearContenido(1).Trim)
                            Case "Contrato"
                                Mensaje.Add("@p03 " + ParaExtrearContenido(1).Trim)
                            Case "Nit Propietario"
                                Mensaje.Add("@p08 " + ParaExtrearContenido(1).Trim)
                            Case "Email"
                                Mensaje.Add("@email " + ParaExtrearContenido(1).Trim)
                            Case "Tipo"
                                Mensaje.Add("@tipo " + ParaExtrearContenido(1).Trim)
                            Case "Mes"
                                Mensaje.Add("@mes " & AlbeNia.Libreria.ConvertirFechas.ConvertirFechaALetras(ParaExtrearContenido(1).Trim))
                        End Select
                    End If
                Next

                ' The full group string, for example ",A,C", lists every file that shares this
                ' Nit.
                Mensaje.Add("@p10 " + NomArchivo)
                Mensaje.Add("FinDeDocumento")


                ' The message file takes the first file's name, for example A.txt, inside
                ' DirectorioEntrada.
                Dim NombreMensaje$ = DirectorioEntrada + System.IO.Path.GetFileName(PDFCopiar).Replace("pdf", "txt")
                OperacionesComunesMensajes.InsertarMensajes(NombreMensaje, Mensaje, False)

            Next
        Catch ex As Exception
            Estado = ex.Message
        End Try

        Return Estado
    End Function

    ''' <summary>
    ''' Example: A (Nit 900), B (Nit 800) and C (Nit 900) give ArrayAgrupado "900|A", "800|B",
    ''' "900|C" and return ",A,C" and ",B". A file that throws is skipped without notice, and it is
    ''' copied only after its metadata has been read.
    ''' </summary>
    Private Function AgruparporNits(ByVal Archivos() As String)
        Dim ArrayAgrupado As ArrayList = New ArrayList
        Dim DictionaryNits As New Dictionary(Of String, String)
        Dim Agrupado$ = ""

        Dim lista As ArrayList = New ArrayList

        For Each Archivo As String In Archivos
            Try
                Dim ParametrosEnvio As ArrayList = ExtraerMetadata.ExtraerMetadata(Archivo)
                Call CopiarArchivo(Archivo, DirectorioCopiaPDF, False)

                Dim Facturas() As String = Split(ParametrosEnvio(2), "),")
                Dim Contrato$ = ""
                For I = 0 To Facturas.Length - 1
                    If Facturas(I).ToString.Trim <> "" Then
                        Dim RoP() As String = Split(Facturas(I), ":")
                        Dim Nits = RoP(0).Replace("(", "").Trim
                        Select Case Nits
                            Case "Nit"
                                ArrayAgrupado.Add(RoP(1).Trim + "|" + System.IO.Path.GetFileNameWithoutExtension(Archivo))
                                Try
                                    ' The dictionary keeps each Nit once; adding a repeat throws,
                                    ' and that exception is ignored.
                                    DictionaryNits.Add(RoP(1).Trim, "")
                                Catch ex As Exception

                                End Try
                        End Select
                    End If
                Next
            Catch ex As Exception
                Dim ps = ""
            End Try
        Next
        For Each Keypair As KeyValuePair(Of String, String) In DictionaryNits
            For N = 0 To ArrayAgrupado.Count - 1
                ' The trailing "|" stops Nit 90 from matching entries that belong to Nit 900.
                If ArrayAgrupado(N).ToString.StartsWith(Keypair.Key + "|") Then
                    Agrupado += "," + ArrayAgrupado(N).ToString.Replace(Keypair.Key + "|", "")
                End If
            Next
            lista.Add(Agrupado)
            Agrupado = ""
        Next

        Return lista
    End Function

    ''' <summary>
    ''' Overwrites any existing target. Copy failures are swallowed, so the caller can't tell
    ''' whether the copy happened. With renombrar, the target gets .txt in place of .pdf.
    ''' </summary>
    Sub CopiarArchivo(ByVal RutaOrigen As String, ByVal RutaDestino As String, Optional ByVal renombrar As Boolean = False)
        Try
            If renombrar = True Then
                System.IO.File.Copy(RutaOrigen, RutaDestino + System.IO.Path.GetFileName(RutaOrigen).Replace(".pdf", ".txt"), True)
            Else
                System.IO.File.Copy(RutaOrigen, RutaDestino + System.IO.Path.GetFileName(RutaOrigen), True)
            End If
        Catch ex As Exception
        End Try
    End Sub


    Private Sub btnDirectorioDeLectura_Click(sender As Object, e As EventArgs) Handles btnDirectorioDeLectura.Click
        ofdFileDialog.Multiselect = True
        If txtDirectorioDeLectura.Text <> "" Then
            ' Starts the dialog in the folder of the path last shown, if that folder still exists.
            If IO.Directory.Exists(IO.Path.GetDirectoryName(txtDirectorioDeLectura.Text)) Then
                ofdFileDialog.InitialDirectory = IO.Path.GetDirectoryName(txtDirectorioDeLectura.Text)
            End If
        End If
        If ofdFileDialog.ShowDialog(txtDirectorioDeLectura) = Windows.Forms.DialogResult.OK Then
            ' Only the first selected file is checked for existence, but all selected paths are
            ' stored.
            If IO.File.Exists(ofdFileDialog.FileName) = True Then
                Archivos = ofdFileDialog.FileNames
                txtDirectorioDeLectura.Text = IO.Path.GetDirectoryName(ofdFileDialog.FileName)
                lblArchivosSeleccionados.Text = "Total de elementos a enviar: " & ofdFileDialog.SafeFileNames.Length
            Else
            End If
        End If
    End Sub

    Private Sub fEnviarPorCorreo_Load(sender As Object, e As EventArgs) Handles Me.Load
    End Sub
End Class
