Imports System.IO
Imports System.Text
Imports System.Xml

Public Class QuitarFirmaXML
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Método que se encarga de eliminar una Firma de un Documento XML
    ''' </summary>
    ''' <param name="rutaArchivoXMLConFirma">Ruta completa y nombre de archivo de archivo XML firmado a quitar firma</param>
    ''' <param name="etiquetaXMLEliminar">Etiqueta XML que se quiere cortar y eliminar en el archivo</param>
    Public Function QuitarFirmaDeXML(rutaArchivoXMLConFirma As String, etiquetaXMLEliminar As String)
        Dim rutaArchivoDestinoSinFirma As String = String.Empty
        Dim documentoXMLConFirma As New XmlDocument()
        Try
            ' Cargar el Documento
            documentoXMLConFirma.Load(rutaArchivoXMLConFirma)

            ' Aqui se borra el Nodo que contiene la Firma Electronica
            If (documentoXMLConFirma.InnerXml.Contains(etiquetaXMLEliminar)) Then
                documentoXMLConFirma.GetElementsByTagName(etiquetaXMLEliminar).Item(0).ParentNode.RemoveChild(documentoXMLConFirma.GetElementsByTagName(etiquetaXMLEliminar).Item(0))

                ' Se genera el nombre del archivo Destino y se crea el Template para guardar el Archivo Destino.
                rutaArchivoDestinoSinFirma = Path.Combine(Path.GetDirectoryName(rutaArchivoXMLConFirma), Path.GetFileNameWithoutExtension(rutaArchivoXMLConFirma) + "_SinFirma" + Path.GetExtension(rutaArchivoXMLConFirma))
                ' Encoding.Default is the system ANSI code page on .NET Framework, not UTF-8.
                Using writer As New XmlTextWriter(rutaArchivoDestinoSinFirma, Encoding.Default)
                    writer.Formatting = Formatting.None
                    documentoXMLConFirma.Save(writer)
                End Using
                ' The original is deleted only after the new file is written. When the tag is
                ' not found, nothing is written or deleted and an empty string is returned.
                File.Delete(rutaArchivoXMLConFirma)
            End If
        Catch
            Throw
        End Try

        Return rutaArchivoDestinoSinFirma
    End Function

End Class
