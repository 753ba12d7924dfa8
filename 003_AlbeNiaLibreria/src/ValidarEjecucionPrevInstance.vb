''' <summary>
''' Returns True when the process was started with only the executable path on its command line, and
''' False when any argument follows.
''' </summary>
Public Class ValidarEjecucionPrevInstance
    Public Function ValidarEjecucionPrevInstance() As Object
        Dim pasarValidacion As Boolean = True

        If Environment.GetCommandLineArgs().Length > 1 Then 'Si se ejecuta con parametros
            pasarValidacion = False
            Return pasarValidacion
        End If

        Return pasarValidacion
    End Function

End Class
