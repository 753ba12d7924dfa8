' Force-kills every running process with the given image name through taskkill, then checks again
' and retries once. Shell does not wait for taskkill to finish, so the second check may still find
' the process.
Imports Microsoft.VisualBasic

Public Class TerminarProcesos

    Public Sub TerminarProceso(nombreProceso As String)

        Dim namePr As Process() = Process.GetProcessesByName(IO.Path.GetFileNameWithoutExtension(nombreProceso))
        If CBool(namePr?.Any) Then

            Shell("taskkill /IM """ & nombreProceso.Replace("""", "") & """ -f", AppWinStyle.Hide)

            namePr = Process.GetProcessesByName(IO.Path.GetFileNameWithoutExtension(nombreProceso))
            If CBool(namePr?.Any) Then
                Shell("taskkill /IM """ & nombreProceso.Replace("""", "") & """ -f", AppWinStyle.Hide)
            End If

        End If

    End Sub

End Class
