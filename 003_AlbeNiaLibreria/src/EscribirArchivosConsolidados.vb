Imports System.IO
Imports System.Text

''' <summary>
''' Writes lists of lines to text files in the system encoding (Encoding.Default, as
''' LeerArchivoString and LeerArchivoSC read them back) without a byte-order mark, so batch and
''' PostScript files start with their own first byte; each line ends with CRLF. Every method
''' returns "" when the file was written, or the error text when it was not.
''' </summary>
Public Class EscribirArchivosConsolidados
    ' Encoding.Default is UTF-8 with a byte-order mark under Mono, and an ANSI code page (no mark)
    ' on Windows.
    Private Shared ReadOnly Codificacion As Encoding = If(Encoding.Default.CodePage = 65001, New UTF8Encoding(False), Encoding.Default)

    ''' <summary>
    ''' Replaces the file with the lines, each one written with ToString. lineas is any list:
    ''' ArrayList from Visual Basic, List(Of String) from C#.
    ''' </summary>
    Public Shared Function EscribirArchivoNombreFijoYCodificacion(ByVal rutaArchivo As String, ByVal lineas As IEnumerable) As String
        Return Escribir(rutaArchivo, lineas, False)
    End Function

    ''' <summary>
    ''' Adds the lines at the end of the file, creating it when it does not exist.
    ''' </summary>
    Public Shared Function EscribirArchivoNombreFijoYCodificacionA(ByVal rutaArchivo As String, ByVal lineas As IEnumerable) As String
        Return Escribir(rutaArchivo, lineas, True)
    End Function

    ''' <summary>
    ''' Adds one line of text at the end of the file, creating it when it does not exist.
    ''' </summary>
    Public Shared Function EscribirArchivoNombreFijoYCodificacionSA(ByVal rutaArchivo As String, ByVal texto As String) As String
        Return Escribir(rutaArchivo, New String() {texto}, True)
    End Function

    Private Shared Function Escribir(ByVal rutaArchivo As String, ByVal lineas As IEnumerable, ByVal agregar As Boolean) As String
        Try
            Using archivo As New StreamWriter(rutaArchivo, agregar, Codificacion)
                archivo.NewLine = vbCrLf
                For Each linea In lineas
                    archivo.WriteLine(If(linea Is Nothing, "", linea.ToString()))
                Next
            End Using
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

End Class
