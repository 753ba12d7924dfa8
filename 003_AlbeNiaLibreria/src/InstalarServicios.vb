' Manages Windows services by launching external commands with Shell. An installer program, chosen
' by the bitness of the current process, registers or removes a named service that points at one
' of three executables. "Net" commands act on every service code listed in a configuration file.
' Every method returns the shared Mensaje field. Shell returns once the command is launched
' without waiting for it, so "0" only means that no exception was raised while starting it.
Imports System.Data.OleDb
Public Class InstalarServicios
    ''' <summary>
    ''' Holds "0" until any method catches an exception, and it is never reset. After one failure,
    ''' later calls on the same instance keep returning that message.
    ''' </summary>
    Dim Mensaje As String = "0"
    Public Function InstalarServicios(ByVal nombreServicio As String)
        Try
            ' The command has the form "<installer> install <service name> <executable path>".
            ' Only the installer path differs between the 64-bit and 32-bit branches.
            If Environment.Is64BitProcess = True Then
                Shell(RutaConfigOInstalarServicio64 & " install " & nombreServicio & " " & RutaAlbeniaServicio, AppWinStyle.Hide)
            Else
                Shell(RutaConfigOInstalarServicio32 & " install " & nombreServicio & " " & RutaAlbeniaServicio, AppWinStyle.Hide)
            End If
        Catch ex As Exception
            Mensaje = ex.Message
        End Try
        Return Mensaje
    End Function
    Public Function InstalarServicioCerebro(ByVal nombreServicio As String)
        Try
            If Environment.Is64BitProcess = True Then
                Shell(RutaConfigOInstalarServicio64 & " install " & nombreServicio & " " & RutaAlbeniaServicioCerebro, AppWinStyle.Hide)
            Else
                Shell(RutaConfigOInstalarServicio32 & " install " & nombreServicio & " " & RutaAlbeniaServicioCerebro, AppWinStyle.Hide)
            End If
        Catch ex As Exception
            Mensaje = ex.Message
        End Try
        Return Mensaje
    End Function
    Public Function InstalarServicioMSAWS(ByVal nombreServicio As String)
        Try
            If Environment.Is64BitProcess = True Then
                Shell(RutaConfigOInstalarServicio64 & " install " & nombreServicio & " " & RutaAlbeniaServicioMSAWS, AppWinStyle.Hide)
            Else
                Shell(RutaConfigOInstalarServicio32 & " install " & nombreServicio & " " & RutaAlbeniaServicioMSAWS, AppWinStyle.Hide)
            End If
        Catch ex As Exception
            Mensaje = ex.Message
        End Try
        Return Mensaje
    End Function
    ''' <summary>
    ''' Unlike the install methods, removal runs with a visible, focused window.
    ''' </summary>
    Public Function DesInstalarServicios(ByVal nombreServicio As String)
        Try
            If Environment.Is64BitProcess = True Then
                Shell(RutaConfigOInstalarServicio64 & " remove " & nombreServicio, AppWinStyle.NormalFocus)
            Else
                Shell(RutaConfigOInstalarServicio32 & " remove " & nombreServicio, AppWinStyle.NormalFocus)
            End If
        Catch ex As Exception
            Mensaje = ex.Message
        End Try

        Return Mensaje
    End Function
    Public Function TareasServicios(ByVal tipoTarea As String)
        Dim LeerArchivos As New LeerArchivos
        ' Each line of the services file is used as a service code. A missing or empty file leaves
        ' the loop empty and returns Mensaje unchanged. A tipoTarea other than the three handled
        ' strings runs nothing.
        Dim ArvhivoServicios As ArrayList = LeerArchivos.LeerArchivo(RutaConfigOServicio, "")
        For servicio As Integer = 0 To ArvhivoServicios.Count - 1
            Dim CodigoServicio As String = ArvhivoServicios(servicio)
            Try
                Select Case tipoTarea
                    Case "Iniciar"
                        Shell("Net start " & CodigoServicio, AppWinStyle.Hide)
                    Case "Reiniciar"
                        Shell("Net restart " & CodigoServicio, AppWinStyle.Hide)
                    Case "Detener"
                        Shell("Net stop " & CodigoServicio, AppWinStyle.Hide)
                End Select
            Catch ex As Exception
                Mensaje = ex.Message
            End Try
        Next
        Return Mensaje
    End Function
    ''' <summary>
    ''' First runs "net stop" on every listed service, then ends the process named by
    ''' NumbreAlbeNiaSRV. Both helpers already catch their own exceptions into Mensaje.
    ''' </summary>
    Public Function SalirYDetener(ByVal nombreServicio As String)
        Try
            TareasServicios("Detener")
            DetenerAplicacion()
        Catch ex As Exception
            Mensaje = ex.Message
        End Try
        Return Mensaje
    End Function
    Public Function DetenerAplicacion()
        Try
            Dim TerminarProcesos As New TerminarProcesos
            TerminarProcesos.TerminarProceso(NumbreAlbeNiaSRV)
        Catch ex As Exception
            Mensaje = ex.Message
        End Try
        Return Mensaje
    End Function
    Public Function IniciarAplicacion()
        Try
            ' Starts the service executable directly as an ordinary process rather than through
            ' the service manager.
            System.Diagnostics.Process.Start(RutaAlbeniaServicio)
        Catch ex As Exception
            Mensaje = ex.Message
        End Try
        Return Mensaje
    End Function
End Class
