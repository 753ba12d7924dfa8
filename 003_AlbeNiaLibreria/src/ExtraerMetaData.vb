' Reads the Title, Author, Subject and Keywords entries of a PDF's information dictionary with
' iTextSharp's PdfReader and returns them in that order. The three methods differ only in result
' type and in failure handling. A missing file gives an empty list, and an exception appends its
' message after any entries already read, so a message cannot be told from a metadata value by
' position alone.
Imports iTextSharp.text.pdf

Public Class ExtraerMetaData

    Public Function ExtraerMetadata(archivoPDF As String) As ArrayList
        Dim DatosMetadata As New ArrayList
        Try
            If IO.File.Exists(archivoPDF) Then
                Dim pdfReader = New PdfReader(archivoPDF)
                DatosMetadata.Add(pdfReader.Info("Title"))
                DatosMetadata.Add(pdfReader.Info("Author"))
                DatosMetadata.Add(pdfReader.Info("Subject"))
                DatosMetadata.Add(pdfReader.Info("Keywords"))
            End If
        Catch ex As Exception
            DatosMetadata.Add(ex.Message)
        End Try
        Return DatosMetadata
    End Function

    Public Function ExtraerMetadataLista(archivoPDF As String) As List(Of String)
        Dim DatosMetadata As New List(Of String)
        Try
            If IO.File.Exists(archivoPDF) Then
                Dim pdfReader = New PdfReader(archivoPDF)
                DatosMetadata.Add(pdfReader.Info("Title"))
                DatosMetadata.Add(pdfReader.Info("Author"))
                DatosMetadata.Add(pdfReader.Info("Subject"))
                DatosMetadata.Add(pdfReader.Info("Keywords"))
            End If
        Catch ex As Exception
            DatosMetadata.Add(ex.Message)
        End Try
        Return DatosMetadata
    End Function

    Public Function ExtraerMetadataEnLista(archivoPDF As String) As List(Of String)
        Dim DatosMetadata As New List(Of String)
        Try
            If IO.File.Exists(archivoPDF) Then
                Dim pdfReader = New PdfReader(archivoPDF)
                DatosMetadata.Add(pdfReader.Info("Title"))
                DatosMetadata.Add(pdfReader.Info("Author"))
                DatosMetadata.Add(pdfReader.Info("Subject"))
                DatosMetadata.Add(pdfReader.Info("Keywords"))
            End If
        Catch ex As Exception
            DatosMetadata.Add(ex.Message)
            Dim datos As New ArrayList(DatosMetadata)
            ' Only this variant also writes the list to a text file whose path is the PDF path
            ' with ".pdf" replaced by ".txt".
            EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacion(archivoPDF.Replace(".pdf", ".txt"), datos)
        End Try
        Return DatosMetadata
    End Function
End Class
