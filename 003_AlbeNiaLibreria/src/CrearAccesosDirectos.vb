Imports System.IO

''' <summary>
''' Windows shortcuts (.lnk) made through the WScript.Shell COM object, so they work only on
''' Windows.
''' </summary>
Public Class CrearAccesosDirectos

    ''' <summary>
    ''' Writes "nombre.lnk" in carpeta pointing to destino, which it starts in destino's folder.
    ''' Returns "" when the shortcut was saved, or the error text.
    ''' </summary>
    Public Function CreateShortCut(ByVal destino As String, ByVal carpeta As String, ByVal nombre As String) As String
        Try
            Dim shell As Object = CreateObject("WScript.Shell")
            Dim acceso As Object = shell.CreateShortcut(Path.Combine(carpeta, nombre & ".lnk"))
            acceso.TargetPath = destino
            acceso.WorkingDirectory = Path.GetDirectoryName(destino)
            acceso.Save()
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

End Class
