' Reports who and what is running a process: the signed-in Windows user name, the current process
' id as text and its name, and, through a WMI query on Win32_Process, the owner account of any
' process given its id. Every function is shared and keeps no state.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Management

Public NotInheritable Class BuscarUsuarioEjecucion
    Public Shared Function GetProcessUserName()
        Dim GetUsuario = Environment.UserName
        Return GetUsuario
    End Function
    Public Shared Function GetProcessid()
        Dim GetIdAplicacion = CStr(Diagnostics.Process.GetCurrentProcess.Id)
        Return GetIdAplicacion
    End Function
    Public Shared Function GetProcessName()
        Dim GetNombreAplicacion = Diagnostics.Process.GetCurrentProcess.ProcessName
        Return GetNombreAplicacion
    End Function

    ''' <summary>
    '''  Obtenemos el usuario de windows desde donde se ejecuta la aplicacion 
    ''' </summary>
    ''' <param name="PID"></param>
    ''' <param name="sOutUser"></param>
    ''' <param name="sOutDomain"></param>
    ''' <returns></returns>
    Public Shared Function GetProcessInfoByPID(PID As Integer, sOutUser As String, sOutDomain As String) As String
        Dim ProcessUserSID As String = String.Empty
        Try
            Dim oQuery As ObjectQuery = New ObjectQuery("Select * from Win32_Process Where ProcessID = '" & PID.ToString() & "'")
            Using oSearcher As ManagementObjectSearcher = New ManagementObjectSearcher(oQuery)
                ' When no process has that id, the empty string is returned.
                If oSearcher.[Get]().Count = 0 Then
                    Return ProcessUserSID
                Else
                    For Each oReturn As ManagementObject In oSearcher.[Get]()
                        Dim oArgs As String() = New String(2) {}
                        ' GetOwner fills the array in place, with the user in element 0 and the
                        ' domain in element 1.
                        oReturn.InvokeMethod("GetOwner", CType(oArgs, Object()))
                        sOutUser = oArgs(0)

                        If sOutUser Is Nothing Then
                            sOutUser = String.Empty
                        End If

                        sOutDomain = oArgs(1)

                        If sOutDomain Is Nothing Then
                            sOutDomain = String.Empty
                        End If

                        Dim sid As String() = New String(1) {}
                        oReturn.InvokeMethod("GetOwnerSid", CType(sid, Object()))
                        ' The SID is read into a local but is not returned.
                        ProcessUserSID = sid(0)
                        ' Only the first matching process is used.
                        Return sOutUser
                    Next
                End If
            End Using
        Catch
            ' On any failure the caller gets sOutUser as it stood, which is its own passed value
            ' if the failure came before GetOwner.
            Return sOutUser
        End Try
        Return sOutUser
    End Function
End Class
