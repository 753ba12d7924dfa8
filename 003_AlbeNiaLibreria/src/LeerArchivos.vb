' Reads text files either into a list of lines or into a single string, each method using a
' different encoding. LeerArchivo detects the encoding first: it checks for a byte order mark,
' then tries a strict decode of the whole file as UTF-8, then ISO-8859-1, then UTF-7, and the
' first decode that raises no exception wins. The other readers use the system default encoding or
' UTF-8. Every public reader swallows exceptions and returns whatever it collected, so a missing
' or unreadable file gives an empty list or an empty string.
Imports System.IO
Imports System.Text
Public Class LeerArchivos
    Public Function LeerArchivo(ByVal rutaArchivoOriginal As String, ByVal programaControlDirectorio As String) As ArrayList
        Dim Arraydatos As New ArrayList
        Try
            ' Lee todo el contenido del archivo con la codificación detectada
            If File.Exists(rutaArchivoOriginal) Then
                ' An exception during detection, such as when the file cannot be opened, is caught
                ' by the empty Catch below. Lines read before a failure stay in the returned list.
                Dim Codificacion As System.Text.Encoding = GetEncoding(rutaArchivoOriginal)
                Using archivo As New FileStream(rutaArchivoOriginal, FileMode.Open)
                    Using sr As New StreamReader(archivo, Codificacion)
                        Dim line As String
                        ' ReadLine strips line terminators. A final newline at the end of the file
                        ' does not produce an extra empty entry.
                        Do Until sr.Peek() = -1
                            line = sr.ReadLine()
                            Arraydatos.Add(line)
                        Loop
                    End Using
                End Using
            End If
        Catch
        End Try
        Return Arraydatos
    End Function
    ''' <summary>
    ''' Every byte value decodes under ISO-8859-1, so a file that is not valid UTF-8 normally stops
    ''' at that step. The UTF-7 attempt is reached only when that read fails for another reason,
    ''' such as an I/O error.
    ''' </summary>
    Public Shared Function GetEncoding(ByVal filename As String) As System.Text.Encoding
        ' Read the BOM
        Dim codificacion As System.Text.Encoding = GetEncodingByBOM(filename)
        If codificacion IsNot Nothing Then
            Return codificacion
        End If

        ' Search UTF8
        codificacion = GetEncodingByParsing(filename, System.Text.Encoding.UTF8)
        If codificacion IsNot Nothing Then
            Return codificacion
        End If

        ' Search iso-8859-1
        codificacion = GetEncodingByParsing(filename, System.Text.Encoding.GetEncoding("iso-8859-1"))
        If codificacion IsNot Nothing Then
            Return codificacion
        End If

        ' Search UTF7
        codificacion = GetEncodingByParsing(filename, System.Text.Encoding.UTF7)
        If codificacion IsNot Nothing Then
            Return codificacion
        End If

        Return Nothing
    End Function
    Private Shared Function GetEncodingByParsing(ByVal filename As String, ByVal codificacion As System.Text.Encoding) As System.Text.Encoding
        ' The exception fallbacks make an invalid byte sequence throw instead of being silently
        ' replaced, and the Catch turns that into Nothing. Passing True lets the reader switch to
        ' an encoding given by a byte order mark, so CurrentEncoding is read after the whole file
        ' has been consumed.
        Dim encodingVerifier As Encoding = Encoding.GetEncoding(codificacion.BodyName, New EncoderExceptionFallback(), New DecoderExceptionFallback())
        Try
            Using textReader As StreamReader = New StreamReader(filename, encodingVerifier, True)
                Do While Not textReader.EndOfStream
                    textReader.ReadLine()
                Loop
                Return textReader.CurrentEncoding
            End Using
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
        Return Nothing
    End Function
    Private Shared Function GetEncodingByBOM(ByVal filename As String) As System.Text.Encoding
        ' The buffer is four bytes. For a file shorter than that, the unread slots stay zero. When
        ' no pattern matches, the method returns Nothing and GetEncoding falls through to trial
        ' parsing.
        Dim byteOrderMark As Byte() = New Byte(3) {}
        Using fileStream As FileStream = New FileStream(filename, FileMode.Open, FileAccess.Read)
            fileStream.Read(byteOrderMark, 0, 4)
        End Using
        If byteOrderMark(0) = 43 AndAlso byteOrderMark(1) = 47 AndAlso byteOrderMark(2) = 118 Then
            Return New UTF7Encoding()
        ElseIf byteOrderMark(0) = 239 AndAlso byteOrderMark(1) = 187 AndAlso byteOrderMark(2) = 191 Then
            Return Encoding.UTF8
        ElseIf byteOrderMark(0) = 255 AndAlso byteOrderMark(1) = 254 Then
            Return New UnicodeEncoding()
        ElseIf byteOrderMark(0) = 254 AndAlso byteOrderMark(1) = 255 Then
            Return New UnicodeEncoding(True, True)
        ElseIf byteOrderMark(0) = 0 AndAlso byteOrderMark(1) = 0 AndAlso byteOrderMark(2) = 254 AndAlso byteOrderMark(3) = 255 Then
            Return Encoding.UTF32
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Same line-by-line loop as LeerArchivo, but with the system default encoding and no detection
    ''' step.
    ''' </summary>
    Public Function LeerArchivoSC(ByVal rutaArchivoOriginal As String) As ArrayList
        Dim Arraydatos As New ArrayList
        Try
            ' Lee todo el contenido del archivo con la codificación predeterminada
            If File.Exists(rutaArchivoOriginal) Then
                Using archivo As New FileStream(rutaArchivoOriginal, FileMode.Open)
                    Using sr As New StreamReader(archivo, System.Text.Encoding.Default)
                        Dim line As String
                        Do Until sr.Peek() = -1
                            line = sr.ReadLine()
                            Arraydatos.Add(line)
                        Loop
                    End Using
                End Using
            End If
        Catch
        End Try
        Return Arraydatos
    End Function
    ''' <summary>
    ''' There is no existence check, so a missing file raises an exception that is swallowed, and
    ''' the method returns "".
    ''' </summary>
    Public Function LeerArchivoString(ByVal archivo As String) As String
        Dim Texto As String = ""

        Try
            Using LecturaArchivo As New StreamReader(archivo, System.Text.Encoding.Default)
                Texto = LecturaArchivo.ReadToEnd()
            End Using
        Catch
        End Try
        Return Texto
    End Function
    Public Function LeerArchivoStringNoExclusivo(ByVal archivo As String)
        Dim Texto As String = ""
        Try
            ' FileShare.ReadWrite allows reading a file that another process still has open for
            ' writing, where LeerArchivoString would hit a sharing exception and return "".
            Using fs As FileStream = New FileStream(archivo, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Using LecturaArchivo As StreamReader = New StreamReader(fs, System.Text.Encoding.Default)
                    Texto = LecturaArchivo.ReadToEnd()
                End Using
            End Using
        Catch

        End Try
        Return Texto
    End Function
    ''' <summary>
    ''' Same as LeerArchivoString, but decodes as UTF-8.
    ''' </summary>
    Public Function LeerArchivoStringE(ByVal archivo As String)
        Dim Texto As String = ""
        Try
            Using LecturaArchivo As New StreamReader(archivo, System.Text.Encoding.UTF8)
                Texto = LecturaArchivo.ReadToEnd()
            End Using
        Catch

        End Try
        Return Texto
    End Function
End Class
