' Works out where a generated PDF is written, optionally rebuilds its file name from a masking
' pattern, and copies it to configured folders. Every decision reads numbered entries of the
' shared DatosConfiguracion settings. Failures are reported through the single ProcesarEventos
' instance instead of being thrown, so callers get an empty or unchanged path back. CopiarArchivos
' reads the PDF's metadata list and uses ObtenerNombreArchivo to take the copy's name from an XMP
' entry.
Imports System.IO
Imports System.Text
Imports AlbeNia.Libreria
Imports AlbeNia.LibreriaC.Utilidades

Public Class OperacionesComunes
    ''' <summary>
    ''' Shared by all three public methods to report caught exceptions as error events.
    ''' </summary>
    Private ReadOnly Eventos As New ProcesarEventos
    ''' <summary>
    ''' Builds a positional list for DefinirNombreDirectorio: entries 18 to 20, the directory-order
    ''' index, entry 34, the file name, an empty slot, entry 218 and the source file. Inserting or
    ''' reordering an Add shifts every later slot. Returns an empty string if anything outside the
    ''' inner Try fails.
    ''' </summary>
    Public Function DefinirDirectorioPDF(ByVal indiceActualParaOrdenDirectorios As String, indiceActualParaNombreArchivo As String, archivoAProcesar As String)
        Dim rutaArchivoPDF As String = ""
        Try
            Dim ArrayPDF As New ArrayList From {
            DatosConfiguracion(18),
            DatosConfiguracion(19),
            DatosConfiguracion(20)
            }
            ' If adding fails, an empty string still fills the slot so the later entries keep
            ' their positions.
            Try
                ArrayPDF.Add(indiceActualParaOrdenDirectorios)
            Catch ex As Exception
                Eventos.ProcesarEventos(EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace)
                ArrayPDF.Add("")
            End Try
            ArrayPDF.Add(DatosConfiguracion(34))
            ' Strips any "_pdf" marker and all spaces before adding the extension, e.g. "Fact
            ' 12_pdf" becomes "Fact 12", then "Fact12", then "Fact12.pdf".
            ArrayPDF.Add(indiceActualParaNombreArchivo.ToString.Replace("_pdf", "").Replace(" ", "") + ".pdf")
            ArrayPDF.Add("")
            ArrayPDF.Add(DatosConfiguracion(218))
            ArrayPDF.Add(archivoAProcesar)
            Dim definirDirectorio As New DefinirNombresDirectorios
            rutaArchivoPDF = definirDirectorio.DefinirNombreDirectorio(ArrayPDF)
            Dim sufijoNombreArchivo As String = ""
            ' When entry 127 is on and the target already exists, the timestamp text from
            ' QuitarCaracteresFechas is inserted before ".pdf" so the existing file is not
            ' overwritten.
            If DatosConfiguracion(127) AndAlso File.Exists(rutaArchivoPDF) Then
                sufijoNombreArchivo = QuitarCaracteresFechas(Date.Now, True) & ".pdf"
                rutaArchivoPDF = rutaArchivoPDF.Replace(".pdf", sufijoNombreArchivo)
            End If
        Catch ex As Exception
            Eventos.ProcesarEventos(EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace)
        End Try
        Return rutaArchivoPDF
    End Function
    ''' <summary>
    ''' Runs only when entry 95 is true and entry 276 is false. The main copy goes to folder 97 and
    ''' overwrites any existing file. With entry 349 set, the copy is named after the XML found in
    ''' the PDF metadata and is skipped when no name is found.
    ''' </summary>
    Public Sub CopiarArchivos(rutaArchivoPDF As String)
        Try
            If DatosConfiguracion(95) = True Then
                If DatosConfiguracion(276) = False Then
                    Dim carpetaDestino As String = DatosConfiguracion(97)
                    Dim rutaArchivoDestino As String = ""
                    Dim nombreArchivo As String = ""
                    Dim extraerMetaData As New ExtraerMetaData
                    Dim metadatos As List(Of String) = extraerMetaData.ExtraerMetadataLista(rutaArchivoPDF)
                    ' AttachDocumentXML takes precedence. NombreXML is read only when that entry
                    ' is missing or blank.
                    nombreArchivo = ObtenerNombreArchivo(metadatos, "AttachDocumentXML:")
                    ' copiamos el archivo pdf
                    If String.IsNullOrWhiteSpace(nombreArchivo) Then ' No existe el metadato AttachDocumentXML
                        nombreArchivo = ObtenerNombreArchivo(metadatos, "NombreXML:")

                        If DatosConfiguracion(349) Then
                            rutaArchivoDestino = Path.Combine(carpetaDestino, Path.GetFileName(rutaArchivoPDF))
                            If Not String.IsNullOrWhiteSpace(nombreArchivo) Then
                                ' Prefixes "ad" to the XML name minus its leading characters. With
                                ' entry 351 equal to "NEVP", the start offset is 3 for names
                                ' beginning "nie" (case-insensitive) and 4 otherwise. Otherwise it
                                ' is 3 for names beginning "nas" and 2 otherwise. The ".xml"
                                ' replacement is case-sensitive.
                                Dim ad_nombre = String.Format("ad{0}", nombreArchivo.SafeSubstring(If(DatosConfiguracion(351) = "NEVP", If(nombreArchivo.Trim().StartsWith("nie", StringComparison.OrdinalIgnoreCase), 3, 4), If(nombreArchivo.Trim().StartsWith("nas", StringComparison.OrdinalIgnoreCase), 3, 2)), nombreArchivo.Length)).Replace(".xml", ".pdf")
                                rutaArchivoDestino = Path.Combine(carpetaDestino, ad_nombre)
                                File.Copy(rutaArchivoPDF, rutaArchivoDestino, True)
                            End If
                        Else
                            rutaArchivoDestino = Path.Combine(carpetaDestino, Path.GetFileName(rutaArchivoPDF))

                            File.Copy(rutaArchivoPDF, rutaArchivoDestino, True)
                        End If
                    Else
                        If DatosConfiguracion(349) Then
                            rutaArchivoDestino = Path.Combine(carpetaDestino, Path.GetFileName(rutaArchivoPDF))
                            If Not String.IsNullOrWhiteSpace(nombreArchivo) Then
                                ' ChangeExtension replaces whatever extension the attached name
                                ' has, e.g. "doc.XML" becomes "doc.pdf".
                                Dim nombreDocumentDestino As String = Path.ChangeExtension(nombreArchivo, ".pdf")

                                rutaArchivoDestino = Path.Combine(carpetaDestino, nombreDocumentDestino)
                                File.Copy(rutaArchivoPDF, rutaArchivoDestino, True)
                            End If
                        Else
                            rutaArchivoDestino = Path.Combine(carpetaDestino, Path.GetFileName(rutaArchivoPDF))
                            File.Copy(rutaArchivoPDF, rutaArchivoDestino, True)
                        End If
                    End If

                    ' copiamos el archivo en la carpeta adicional configurada
                    If DatosConfiguracion(240) <> "" Then
                        carpetaDestino = DatosConfiguracion(240)

                        ' With entry 349 set, the additional copy uses the metadata name with only
                        ' ".xml" replaced, without the "ad" prefix used for the main copy.
                        If DatosConfiguracion(349) Then
                            rutaArchivoDestino = Path.Combine(carpetaDestino, nombreArchivo.Replace(".xml", ".pdf"))
                        Else
                            rutaArchivoDestino = Path.Combine(carpetaDestino, Path.GetFileName(rutaArchivoPDF))

                        End If
                        File.Copy(rutaArchivoPDF, rutaArchivoDestino, True)
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure stops the remaining copies and is logged with the current document index
            ' as prefix.
            Eventos.ProcesarEventos(EventoError, "", DocumentoIndiceAProcesar & "_ _ _ _ _ _", "", ex.Message, ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Item 3 of the metadata list is the XMP text. It is split on ")", and the first piece
    ''' containing the key yields the text between its first and second colon, reduced to a file
    ''' name. Returns empty when item 0 is the dictionary-key error text, when no piece matches, or
    ''' on any exception, such as a list with fewer than four items.
    ''' </summary>
    Private Function ObtenerNombreArchivo(metadatos As List(Of String), nombreMetadato As String) As String
        Try
            If metadatos(0) <> "The given key was not present in the dictionary." Then
                Dim ArrayLecturaXMPMeta As String() = metadatos(3).Trim.ToString.Split(")")

                For xmp = 0 To ArrayLecturaXMPMeta.Length - 1
                    If ArrayLecturaXMPMeta(xmp).Trim.Contains(nombreMetadato) Then
                        Dim ArrayLinea As String() = ArrayLecturaXMPMeta(xmp).Trim.Split(":")
                        Return Path.GetFileName(ArrayLinea(1).Trim)
                    End If
                Next
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
        Return String.Empty
    End Function
    ''' <summary>
    ''' Returns the path with a rebuilt file name; no file is renamed here. On error the original
    ''' path is returned. Masking needs a name with at least three "_"-separated parts.
    ''' </summary>
    Public Function EnmascararNombrePDF(rutaArchivoPDF As String)
        Try
            Dim nombreEmpresaEnmascaramiento As String = ""
            Dim rutaArchivoPDFEnmascarado As String = rutaArchivoPDF
            Dim nombrePDF As String = Path.GetFileName(rutaArchivoPDF)

            If DatosConfiguracion(171) <> "" Then
                nombreEmpresaEnmascaramiento = DatosConfiguracion(171)
            End If

            If DatosConfiguracion(173) <> "" Then
                ' Hay que enmascarar
                Dim nombrePDFEnmascarado As String = ""
                ' The second and third underscore parts swap places: slot 1 takes the third part
                ' and slot 2 the second, while slot 3 stays Nothing.
                Dim ArrayNombreOriginal As String() = Split(nombrePDF, "_")
                Dim ArrayNombreEnmascarado(3) As String
                ArrayNombreEnmascarado(0) = ArrayNombreOriginal(0).Replace(".pdf", "").Replace("FACTURADEVENTANo.RP", "")
                ArrayNombreEnmascarado(1) = ArrayNombreOriginal(2).Replace(".pdf", "")
                ArrayNombreEnmascarado(2) = ArrayNombreOriginal(1).Replace(".pdf", "")

                ' Left-pads to 11 characters. For "123" the count is 11 - 3 - 1 = 7, and the loop
                ' from 0 to 7 adds 8 zeros, giving 11 characters. Values of 11 or more characters
                ' are left unchanged.
                Dim CuentaCerosDocumento As Integer = 11 - ArrayNombreEnmascarado(1).Length - 1
                For indice = 0 To CuentaCerosDocumento
                    ArrayNombreEnmascarado(1) = "0" & ArrayNombreEnmascarado(1)
                Next
                Dim CuentaCerosProveedor As Integer = 11 - ArrayNombreEnmascarado(2).Length - 1
                For indice = 0 To CuentaCerosProveedor
                    ArrayNombreEnmascarado(2) = "0" & ArrayNombreEnmascarado(2)
                Next

                ' Rules are "|"-separated and match slots by position. A "(" rule appends
                ' SafeSubstring results for each "-"-separated "start,length" pair. A "+" rule
                ' appends its literal text before the slot, and any other rule appends the slot
                ' unchanged. An empty rule throws on Substring and ends in the Catch.
                Dim contenidoEnmascaramiento As String() = Split(DatosConfiguracion(173), "|")

                Dim nombreEnmascarado As New StringBuilder
                For enmascarado = 0 To contenidoEnmascaramiento.Length - 1
                    Select Case contenidoEnmascaramiento(enmascarado).Substring(0, 1)
                        Case "("
                            ' mantenemos trozos del original
                            Dim Trozos As String() = Split(contenidoEnmascaramiento(enmascarado).Replace("(", "").Replace(")", ""), "-")
                            For subb = 0 To Trozos.Length - 1
                                Dim doTrozos As String() = Split(Trozos(subb), ",")
                                nombreEnmascarado.Append(ArrayNombreEnmascarado(enmascarado).SafeSubstring(Convert.ToInt32(doTrozos(0)), Convert.ToInt32(doTrozos(1))))
                            Next

                        Case "+"
                            ' Esto es para introducir datos adicionales introducidos manualmente por nosotros
                            nombreEnmascarado.Append(contenidoEnmascaramiento(enmascarado).Replace("+", "")).Append(ArrayNombreEnmascarado(enmascarado))
                        Case Else
                            ' ponemos el bloque original
                            nombreEnmascarado.Append(ArrayNombreEnmascarado(enmascarado))
                    End Select
                Next
                nombrePDFEnmascarado = nombreEnmascarado.ToString
                ' The company prefix from entry 171, if any, goes in front of the masked name.
                nombrePDFEnmascarado = nombreEmpresaEnmascaramiento & nombrePDFEnmascarado & ".pdf"
                nombrePDF = nombrePDFEnmascarado
            End If

            ' Entry 172 removes every underscore from the final name, whether or not it was
            ' masked.
            If DatosConfiguracion(172) Then
                rutaArchivoPDFEnmascarado = Path.Combine(Path.GetDirectoryName(rutaArchivoPDF), nombrePDF.Replace("_", ""))
            Else
                rutaArchivoPDFEnmascarado = Path.Combine(Path.GetDirectoryName(rutaArchivoPDF), nombrePDF)
            End If

            rutaArchivoPDF = rutaArchivoPDFEnmascarado

        Catch ex As Exception
            Eventos.ProcesarEventos(EventoError, "", DocumentoIndiceAProcesar & "_ _ _ _ _ _", "", ex.Message, ex.StackTrace)
        End Try
        Return rutaArchivoPDF
    End Function

End Class
