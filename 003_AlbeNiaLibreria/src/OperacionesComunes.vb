' Writes an NPOI HSSF (.xls) workbook to the given path, creating the file or overwriting an
' existing one, then closes the stream.
Imports AlbeNia.BaseDatos
Imports NPOI.HSSF.UserModel
Public Class OperacionesComunes
    Private EjecutarInsert As New EjecutarInsertSql
    Private EjecutarDelete As New EjecutarDeleteSql
    Public Sub WriteToFile(archivo As String, hssfworkbook As HSSFWorkbook)
        Dim file As New System.IO.FileStream(archivo, IO.FileMode.Create)
        hssfworkbook.Write(file)
        file.Close()
    End Sub
End Class
