''' <summary>
''' Configuration shape: an environment name plus an array of named paths.
''' </summary>
Public Class ConfiguracionGeneral

    Public Ambiente As String

    Public Instancias As Instancias()

End Class

Public Class Instancias

    Public Nombre As String

    Public Ruta As String

End Class
