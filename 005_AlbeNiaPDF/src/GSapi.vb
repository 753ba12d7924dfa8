' Runs the Ghostscript interpreter in-process. GSapi64 and GSapi32 bind the same five gsapi_*
' entry points to the 64-bit and 32-bit DLLs and pass them as delegates to the shared Ejecutar.
' Ejecutar creates an instance, sends its output and error streams into one buffer, runs the
' arguments, then exits and deletes the instance, in that order. Each class keeps the last run's
' code and text in shared fields, which the caller reads right after ConvertFile.
Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' Ghostscript interpreter API (gsapi_*) of the gsdll64/gsdll32 DLLs. On Linux the
''' AlbeNia.PDF.dll.config dllmap points both names at Debian's libgs.
''' </summary>
Friend Module GSapi
    ''' <summary>
    ''' Matches gsapi_new_instance: the instance comes back through the ByRef pointer, and on a
    ''' non-zero result Ejecutar skips every later call and returns False.
    ''' </summary>
    Friend Delegate Function GsNuevaInstancia(ByRef instancia As IntPtr, manejador As IntPtr) As Integer
    ''' <summary>
    ''' One signature serves all three stdio callbacks: Ghostscript passes a buffer pointer and its
    ''' length, and the return value is the number of bytes handled.
    ''' </summary>
    Friend Delegate Function GsSalida(manejador As IntPtr, texto As IntPtr, largo As Integer) As Integer
    Friend Delegate Function GsAsignarStdio(instancia As IntPtr, entrada As GsSalida, salida As GsSalida, errores As GsSalida) As Integer
    ''' <summary>
    ''' argv holds the whole command line, program name first; the DllImport marshals it as an array
    ''' of ANSI strings.
    ''' </summary>
    Friend Delegate Function GsIniciarConArgumentos(instancia As IntPtr, argc As Integer, argv As String()) As Integer
    Friend Delegate Function GsSalir(instancia As IntPtr) As Integer
    Friend Delegate Sub GsBorrarInstancia(instancia As IntPtr)

    ''' <summary>
    ''' Runs Ghostscript once with the non-empty arguments (the first is the program name) and
    ''' collects what it writes. Success is a return code of 0, or -101 (quit) from the run.
    ''' </summary>
    Friend Function Ejecutar(nueva As GsNuevaInstancia, stdio As GsAsignarStdio, iniciar As GsIniciarConArgumentos, salir As GsSalir, borrar As GsBorrarInstancia, argumentos As String(), ByRef codigo As Integer, ByRef textoSalida As String) As Boolean
        Dim texto As New StringBuilder
        ' Standard input answers 0 bytes, so Ghostscript reads nothing from it.
        Dim entrada As GsSalida = Function(m, b, l) 0
        Dim escribir As GsSalida = Function(m, b, l)
                                       ' Copies exactly l bytes as ANSI text and returns l, so the
                                       ' whole buffer counts as written; output and error text
                                       ' land in one buffer in arrival order.
                                       texto.Append(Marshal.PtrToStringAnsi(b, l))
                                       Return l
                                   End Function
        Dim instancia As IntPtr = IntPtr.Zero
        codigo = nueva(instancia, IntPtr.Zero)
        If codigo = 0 Then
            stdio(instancia, entrada, escribir, escribir)
            ' Drops empty entries, such as the padding ProcesarGeneracionPDF adds up to eleven, so
            ' argc counts only real switches.
            Dim args = argumentos.Where(Function(a) Not String.IsNullOrEmpty(a)).ToArray()
            codigo = iniciar(instancia, args.Length, args)
            Dim codigoSalida = salir(instancia)
            ' -101 means the run ended with quit, and then gsapi_exit's result decides success.
            ' Example: init gives -101 and exit gives 0, so codigo becomes 0 and the result is
            ' True.
            If codigo = -101 Then codigo = codigoSalida
            borrar(instancia)
        End If
        ' Ghostscript calls these callbacks through native pointers during the run; keeping the
        ' delegates reachable until here stops the collector from freeing them while they are
        ' still in use.
        GC.KeepAlive(entrada)
        GC.KeepAlive(escribir)
        textoSalida = texto.ToString
        Return codigo = 0
    End Function
End Module

Public Class GSapi64
    ''' <summary>
    ''' Every ConvertFile call writes these through Ejecutar's ByRef parameters, so they hold only
    ''' the latest run.
    ''' </summary>
    Public Shared iGsapiReturnCode As Integer
    Public Shared sGSOutput As String = ""

    <DllImport("gsdll64.dll")> Private Shared Function gsapi_new_instance(ByRef instancia As IntPtr, manejador As IntPtr) As Integer
    End Function
    <DllImport("gsdll64.dll")> Private Shared Function gsapi_set_stdio(instancia As IntPtr, entrada As GSapi.GsSalida, salida As GSapi.GsSalida, errores As GSapi.GsSalida) As Integer
    End Function
    <DllImport("gsdll64.dll")> Private Shared Function gsapi_init_with_args(instancia As IntPtr, argc As Integer, <MarshalAs(UnmanagedType.LPArray, ArraySubType:=UnmanagedType.LPStr)> argv As String()) As Integer
    End Function
    <DllImport("gsdll64.dll")> Private Shared Function gsapi_exit(instancia As IntPtr) As Integer
    End Function
    <DllImport("gsdll64.dll")> Private Shared Sub gsapi_delete_instance(instancia As IntPtr)
    End Sub

    ''' <summary>
    ''' Passes the eleven values in order as argv, with a1 as the program name; Ejecutar drops the
    ''' empty ones.
    ''' </summary>
    Public Shared Function ConvertFile(a1 As String, a2 As String, a3 As String, a4 As String, a5 As String, a6 As String, a7 As String, a8 As String, a9 As String, a10 As String, a11 As String) As Boolean
        Return GSapi.Ejecutar(AddressOf gsapi_new_instance, AddressOf gsapi_set_stdio, AddressOf gsapi_init_with_args, AddressOf gsapi_exit, AddressOf gsapi_delete_instance, {a1, a2, a3, a4, a5, a6, a7, a8, a9, a10, a11}, iGsapiReturnCode, sGSOutput)
    End Function
End Class

''' <summary>
''' Same as GSapi64, bound to gsdll32.dll.
''' </summary>
Public Class GSapi32
    Public Shared iGsapiReturnCode As Integer
    Public Shared sGSOutput As String = ""

    <DllImport("gsdll32.dll")> Private Shared Function gsapi_new_instance(ByRef instancia As IntPtr, manejador As IntPtr) As Integer
    End Function
    <DllImport("gsdll32.dll")> Private Shared Function gsapi_set_stdio(instancia As IntPtr, entrada As GSapi.GsSalida, salida As GSapi.GsSalida, errores As GSapi.GsSalida) As Integer
    End Function
    <DllImport("gsdll32.dll")> Private Shared Function gsapi_init_with_args(instancia As IntPtr, argc As Integer, <MarshalAs(UnmanagedType.LPArray, ArraySubType:=UnmanagedType.LPStr)> argv As String()) As Integer
    End Function
    <DllImport("gsdll32.dll")> Private Shared Function gsapi_exit(instancia As IntPtr) As Integer
    End Function
    <DllImport("gsdll32.dll")> Private Shared Sub gsapi_delete_instance(instancia As IntPtr)
    End Sub

    Public Shared Function ConvertFile(a1 As String, a2 As String, a3 As String, a4 As String, a5 As String, a6 As String, a7 As String, a8 As String, a9 As String, a10 As String, a11 As String) As Boolean
        Return GSapi.Ejecutar(AddressOf gsapi_new_instance, AddressOf gsapi_set_stdio, AddressOf gsapi_init_with_args, AddressOf gsapi_exit, AddressOf gsapi_delete_instance, {a1, a2, a3, a4, a5, a6, a7, a8, a9, a10, a11}, iGsapiReturnCode, sGSOutput)
    End Function
End Class
