' Reads the ControlRegistro.ps file next to the executable into a new list, and holds shared
' strings that any code can set.
Imports AlbeNia.Libreria
Public Class OperacionesComunesAlbeNiaCliente
    Dim leerArchivos As New LeerArchivos
    Public Shared Compania As String = ""
    Public Shared Contacto As String = ""
    Public Shared Telefono As String = ""
    Public Shared Correo As String = ""
    Public Shared Fecha As String = ""
'Leer ArchivoRegistro AlbeNia
    Public Function ArchivoRegistro()
        Dim infoConfigReg As New ArrayList
        ' AddRange copies whatever LeerArchivo returns into a fresh list, so each call gives the
        ' caller its own ArrayList.
        infoConfigReg.AddRange(leerArchivos.LeerArchivo(Application.StartupPath & "\" & "ControlRegistro.ps", ""))
        Return (infoConfigReg)
    End Function

End Class
