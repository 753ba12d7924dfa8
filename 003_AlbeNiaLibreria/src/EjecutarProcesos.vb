Imports System.ComponentModel
Imports System.IO

Public Class EjecutarProcesos
    ''' <summary>
    ''' Shared by every method of an instance. Each method overwrites it before returning, so it
    ''' holds only the result of the last call.
    ''' </summary>
    Dim Mensaje As String = "0"

    ''' <summary>
    ''' Funcion que permite ejecutar una aplicacion, entrega como retorno: Vacio: Proceso ejecutado Distinto de vacio: Error
    ''' </summary>
    ''' <param name="FileName">Aplicacion a ejecutar con su ruta completa</param>
    ''' <param name="Arguments">Argumentos de la linea de comando</param>
    ''' <param name="visible">Mostrar la aplicacion - False oculta el proceso - True - Visible el proceso</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function EjecutarProceso(ByVal FileName As String, ByVal Arguments As String, ByVal visible As Boolean)
        'ejecutar proceso
        Dim Proceso As New Process

        'configuracion de la aplicacion
        Proceso.StartInfo.FileName = FileName
        Proceso.StartInfo.Arguments = Arguments

        If visible Then
            Proceso.StartInfo.WindowStyle = ProcessWindowStyle.Normal
        Else
            Proceso.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        End If

        Try
            Proceso.Start()
            ' Blocks until the program ends. An empty result means it started and exited; the
            ' exit code is not checked.
            Proceso.WaitForExit()
            Mensaje = ""
        Catch ex As Win32Exception
            Mensaje = ex.Message
        End Try

        Return Mensaje
    End Function
    ''' <summary>
    ''' Funcion que permite ejecutar una aplicacion, entrega como retorno: Vacio: Proceso ejecutado Distinto de vacio: Error
    ''' </summary>
    ''' <param name="FileName">Aplicacion a ejecutar con su ruta completa</param>
    ''' <param name="Arguments">Argumentos de la linea de comando</param>
    ''' <param name="visible">Mostrar la aplicacion - False oculta el proceso - True - Visible el proceso</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function EjecutarProcesoDistiller(ByVal FileName As String, ByVal Arguments As String, ByVal visible As Boolean)
        'ejecutar proceso
        Dim Proceso As New Process

        'configuracion de la aplicacion
        Proceso.StartInfo.FileName = FileName
        Proceso.StartInfo.Arguments = Arguments

        If visible Then
            Proceso.StartInfo.WindowStyle = ProcessWindowStyle.Normal
        Else
            Proceso.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        End If

        Try
            ' No WaitForExit here, so an empty result only means the program was launched. The
            ' caller continues while it still runs.
            Proceso.Start()
            Mensaje = ""
        Catch ex As Win32Exception
            Mensaje = ex.Message
        End Try

        Return Mensaje
    End Function

    ''' <summary>
    ''' Funcion que permite ejecutar una aplicacion, entrega como retorno: Vacio: Proceso ejecutado Distinto de vacio: Error
    ''' </summary>
    ''' <param name="FileName">Aplicacion a ejecutar con su ruta completa</param>
    ''' <param name="Arguments">Argumentos de la linea de comando</param>
    ''' <param name="visible">Mostrar la aplicacion - False oculta el proceso - True - Visible el proceso</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function EjecutarProcesoConRedirect(ByVal FileName As String, ByVal Arguments As String, ByVal visible As Boolean)
        'ejecutar proceso
        Dim Proceso As New Process

        Try
            Proceso.StartInfo.RedirectStandardOutput = True
            Proceso.StartInfo.RedirectStandardError = True
            ' Redirecting standard output and error requires UseShellExecute = False; with the
            ' shell, Start throws.
            Proceso.StartInfo.UseShellExecute = False
            Proceso.EnableRaisingEvents = False
            Proceso.StartInfo.CreateNoWindow = True
            'configuracion de la aplicacion
            Proceso.StartInfo.FileName = FileName
            Proceso.StartInfo.Arguments = Arguments

            If visible Then
                Proceso.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            Else
                Proceso.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            End If

            Proceso.Start()

            ' Leer la salida del proceso y del error (Si hubiere)
            Dim salida As String = Proceso.StandardOutput.ReadToEnd()
            Dim errores As String = Proceso.StandardError.ReadToEnd()

            ' Unlike EjecutarProceso, success never returns empty. With no output and no
            ' errors the result is vbCrLf + vbCrLf.
            Mensaje = salida + vbCrLf + errores + vbCrLf

            ' Esperamos que el proceso finalice
            Proceso.WaitForExit()
            Proceso.Close()


        Catch ex As Win32Exception
            ' Close only releases this object's resources; it does not stop the program.
            Proceso.Close()
            Mensaje = "Error: - " + ex.Message
        End Try

        'Terminar los procesos GS que se hayan quedado abiertos y que no hayan sido cerrado por el GS
        If System.IO.File.Exists(RutaConfigMensajeTerminarProcesos) Then
            Dim procesos() As Process = Process.GetProcessesByName("gswin32")
            For i As Int32 = 0 To procesos.Length - 1
                ' Every gswin32 process whose GetProcessInfoByPID result equals
                ' GetProcessUserName() is killed, not only the one started by this call.
                If GetProcessInfoByPID(procesos(i).Id, "", "") = GetProcessUserName() Then
                    procesos(i).Kill()
                End If
            Next
        End If

        Return Mensaje
    End Function
    ''' <summary>
    ''' Funcion que permite ejecutar una aplicacion, entrega como retorno: Vacio: Proceso ejecutado Distinto de vacio: Error
    ''' </summary>
    ''' <param name="FileName">Aplicacion a ejecutar con su ruta completa</param>
    ''' <param name="Arguments">Argumentos de la linea de comando</param>
    ''' <param name="visible">Mostrar la aplicacion - False oculta el proceso - True - Visible el proceso</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function EjecutarProcesoConRedirectPDF(ByVal FileName As String, ByVal Arguments As String, ByVal visible As Boolean)
        'ejecutar proceso
        Try
            ' The process is created inside the Try, and any exception is turned into the
            ' message. No gswin32 cleanup is done here.
            Dim Proceso As New Process

            Proceso.StartInfo.RedirectStandardOutput = True
            Proceso.StartInfo.RedirectStandardError = True
            Proceso.StartInfo.UseShellExecute = False
            Proceso.EnableRaisingEvents = False

            'configuracion de la aplicacion
            Proceso.StartInfo.FileName = FileName
            Proceso.StartInfo.Arguments = Arguments
            Proceso.StartInfo.CreateNoWindow = True

            If visible Then
                Proceso.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            Else
                Proceso.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            End If

            Proceso.Start()

            ' Leer la salida del proceso y del error (Si hubiere)
            Dim salida As String = Proceso.StandardOutput.ReadToEnd()
            Dim errores As String = Proceso.StandardError.ReadToEnd()

            Mensaje = salida + vbCrLf + errores + vbCrLf

            ' Esperamos que el proceso finalice
            Proceso.WaitForExit()
            Proceso.Close()
        Catch ex As Exception
            Mensaje = "Error: - " + ex.Message
        End Try

        Return Mensaje
    End Function
    ''' <summary>
    ''' Funcion que permite ejecutar una aplicacion, entrega como retorno: Vacio: Proceso ejecutado Distinto de vacio: Error
    ''' </summary>
    ''' <param name="FileName">Aplicacion a ejecutar con su ruta completa</param>
    ''' <param name="Arguments">Argumentos de la linea de comando</param>
    ''' <param name="visible">Mostrar la aplicacion - False oculta el proceso - True - Visible el proceso</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function EjecutarProcesoSD(ByVal FileName As String, ByVal Arguments As String, ByVal visible As Boolean)
        'ejecutar proceso
        Dim Proceso As New Process

        'configuracion de la aplicacion
        Proceso.StartInfo.FileName = FileName
        Proceso.StartInfo.Arguments = Arguments

        If visible Then
            Proceso.StartInfo.WindowStyle = ProcessWindowStyle.Normal
        Else
            Proceso.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        End If

        Try
            ' Returns without waiting for the program to end, like EjecutarProcesoDistiller.
            Proceso.Start()
            Mensaje = ""
        Catch ex As Win32Exception
            Mensaje = ex.Message
        End Try

        Return Mensaje
    End Function

    ''' <summary>
    ''' Funcion que permite ejecutar una aplicacion, entrega como retorno: Vacio: Proceso ejecutado Distinto de vacio: Error
    ''' </summary>
    ''' <param name="FileName">Aplicacion a ejecutar con su ruta completa</param>
    ''' <param name="Arguments">Argumentos de la linea de comando</param>
    ''' <param name="visible">Mostrar la aplicacion - False oculta el proceso - True - Visible el proceso</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function EjecutarProcesoConShell(ByVal FileName As String, ByVal Arguments As String, ByVal visible As Boolean)
        'ejecutar proceso
        Mensaje = ""
        Dim SHEET As String
        ' FileName and Arguments are joined by one space into a single command line, so a path
        ' containing spaces must arrive already quoted.
        SHEET = FileName + " " + Arguments
        Try
            If visible Then
                ' Shell does not wait for the program by default, so an empty result means
                ' only that it was launched.
                Shell(SHEET, AppWinStyle.NormalFocus)
            Else
                Shell(SHEET, AppWinStyle.Hide)
            End If
            Mensaje = ""
        Catch ex As Win32Exception
            Mensaje = ex.Message
        End Try

        Return Mensaje
    End Function
End Class
