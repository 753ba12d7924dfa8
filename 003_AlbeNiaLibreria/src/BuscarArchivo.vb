Imports System.IO
''' <summary>
''' Finds a file by name under a folder, checking the folder itself before descending into its
''' subfolders.
''' </summary>
Public Class BuscarArchivo
    ''' <summary>
    ''' (*Devuelve la ruta del primer Archivo que encuentra*)
    ''' </summary>
    ''' <param name="SearchDir"></param>
    ''' <param name="searchFileName"></param>
    ''' <returns></returns>
    Public Function SearchMulFile(ByVal SearchDir As DirectoryInfo, ByVal searchFileName As String) As String
        Dim S As String = ""
        Dim searchFiles As FileInfo() = Nothing
        Try
            ' searchFileName is used as a GetFiles pattern, so wildcards are accepted, but the
            ' path returned on a match is built from the pattern, not from the matched file's
            ' name.
            searchFiles = SearchDir.GetFiles(searchFileName)
        Catch ex As System.UnauthorizedAccessException
            Console.WriteLine(ex.Message)
        End Try
        ' Only UnauthorizedAccessException is caught here; an unreadable folder gives an empty
        ' string, while other errors reach the caller.
        If searchFiles Is Nothing Then Return S
        If searchFiles.Length > 0 Then
            Return SearchDir.FullName & "\" & searchFileName
        Else
            ' Now search all the subdirectories by recursing through them...
            Dim subDirectorios As DirectoryInfo() = SearchDir.GetDirectories("*")
            For Each d As DirectoryInfo In subDirectorios
                ' Each subfolder is searched with SearchFile, which stops at its own first match.
                S = SearchFile(d, searchFileName)
            Next
            Return S
        End If
    End Function
    ''' <summary>
    ''' (*Devuelve la ruta del Primer Archivo que encuentra, detiene la busqueda una vez que lo encuentra*)
    ''' </summary>
    ''' <param name="SearchDir"></param>
    ''' <param name="searchFileName"></param>
    ''' <returns></returns>
    Public Function SearchFile(ByVal SearchDir As DirectoryInfo, ByVal searchFileName As String) As String
        Dim S As String = ""
        Dim searchFiles As FileInfo() = Nothing
        Try
            ' Any exception while listing this folder, such as an inaccessible folder, is treated
            ' as not found.
            searchFiles = SearchDir.GetFiles(searchFileName)
        Catch ex As Exception
            S = ex.Message
        End Try
        If searchFiles Is Nothing Then Return ""
        If searchFiles.Length > 0 Then
            Return SearchDir.FullName & "\" & searchFileName
        Else
            ' Now search all the subdirectories by recursing through them...
            Dim subDirectorios As DirectoryInfo() = SearchDir.GetDirectories("*")
            For Each d As DirectoryInfo In subDirectorios
                S = SearchFile(d, searchFileName)
                ' An empty string means nothing was found under that subfolder, so the loop goes
                ' on to the next one.
                If S <> "" Then
                    Exit For
                End If
            Next
            Return S
        End If
    End Function
    ''' <summary>
    ''' rutaRaiz is appended to the Program Files path by plain concatenation, so it must begin with
    ''' a backslash. When SistemaOperativo64 is False the search starts under ProgramFilesX86,
    ''' otherwise under ProgramFiles.
    ''' </summary>
    Public Function CargarRutasEjecutables(ByVal rutaRaiz As String, ByVal ejecutableABuscar As String, SistemaOperativo64 As Boolean)
        Dim Dir As DirectoryInfo
        If SistemaOperativo64 = False Then
            Dir = New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & rutaRaiz)
        Else
            Dir = New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & rutaRaiz)
        End If
        Return SearchMulFile(Dir, ejecutableABuscar)
    End Function

End Class
