' Splits a multi-page PDF into one file per page in the folder set by DatosConfiguracion(132),
' naming each file after the customer identification read from that page's text. SepararHojas
' first empties that folder. For each page it then extracts the text, cuts out the identification,
' checks the resulting path with EstaDentroDeCarpeta and copies the page with PdfCopy. A failure
' on one page is logged through ProcesarEventos and the loop moves on to the next page.
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp.text.pdf.parser
Imports AlbeNia.BaseDatos
Imports AlbeNia.Libreria.StringExtensions
Imports System.IO


Public Class SepararHojasPDF

    Public Sub SepararHojas(ByVal archivo As String)
        Dim reader As New PdfReader(archivo)
        Dim n As Integer = reader.NumberOfPages
        Dim nombres As New ArrayList
        ' Every file already in the output folder is deleted before splitting, so results from an
        ' earlier run are removed before new ones are written.
        Dim ArchivosAEliminar As String() = Directory.GetFiles(RutaPrincipal.DatosConfiguracion(132))
        For Each archivo In ArchivosAEliminar
            MoverYEliminarArchivos.EliminarArchivo(archivo)
        Next

        For i As Integer = 1 To n

            Try
                Dim texto As String = PdfTextExtractor.GetTextFromPage(reader, i)
                ' Round-trips the text through the system default code page, so characters that
                ' code page cannot represent may come back altered.
                texto = System.Text.Encoding.UTF8.GetString(System.Text.Encoding.Convert(System.Text.Encoding.Default, System.Text.Encoding.UTF8, System.Text.Encoding.Default.GetBytes(texto)))
                ' 15 is the length of "Identificación:", so the start lands just after the label;
                ' if the label is missing, IndexOf gives -1 and the start becomes 14.
                Dim identificacion As Integer = texto.IndexOf("Identificación:") + 15
                Dim direccionCobro As Integer = texto.IndexOf("Dirección Cobro:")
                ' Example: the label at 10 and "Dirección Cobro:" at 40 give start 25 and length
                ' 15. If the second label is missing, the length is negative, Substring throws and
                ' the page is only logged.
                Dim identificacionCliente As String = SafeSubstring(texto, identificacion, direccionCobro - identificacion).Trim


                ' The name is the identification plus the 1-based page number, so 12345 on page 3
                ' gives 12345_3.pdf and two pages of the same customer don't overwrite each other.
                Dim nombrearchivo As Object = RutaPrincipal.DatosConfiguracion(132) & "\" & identificacionCliente & "_" & i & ".pdf"
                ' Rejects identifications that resolve outside the output folder, such as ones
                ' containing "..\"; the IOException is caught below and logged like any other page
                ' failure.
                If Not EstaDentroDeCarpeta(RutaPrincipal.DatosConfiguracion(132).ToString, CStr(nombrearchivo)) Then
                    Throw New IOException("Nombre de archivo no válido: " & identificacionCliente)
                End If
                Dim documento As New Document(reader.GetPageSizeWithRotation(i))
                ' iTextSharp.LGPLv2.Core leaves the output stream open on Close, so it is closed here.
                Dim salida As FileStream = File.Create(nombrearchivo)
                Dim writer As New PdfCopy(documento, salida)
                documento.Open()
                Dim page As PdfImportedPage = writer.GetImportedPage(reader, i)
                writer.AddPage(page)
                documento.Close()
                writer.Close()
                salida.Close()
                nombres.Add(nombrearchivo)

            Catch ex As Exception
                Dim gProcesar As New ProcesarEventos
                gProcesar.ProcesarEventos(RutaPrincipal.EventoError, "", "_ _ _ _ _ _", "", ex.Message, ex.StackTrace, "", "", "", "", "", "")
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Compares full, normalized paths case-insensitively; the appended separator keeps a sibling
    ''' such as C:\out2 from passing as inside C:\out.
    ''' </summary>
    Private Function EstaDentroDeCarpeta(carpeta As String, ruta As String) As Boolean
        Dim carpetaBase As String = System.IO.Path.GetFullPath(carpeta)
        If Not carpetaBase.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString) Then
            carpetaBase &= System.IO.Path.DirectorySeparatorChar
        End If
        Dim rutaCompleta As String = System.IO.Path.GetFullPath(ruta)
        Return rutaCompleta.StartsWith(carpetaBase, StringComparison.OrdinalIgnoreCase)
    End Function

End Class
