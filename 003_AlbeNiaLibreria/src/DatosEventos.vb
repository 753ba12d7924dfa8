''' <summary>
''' Values that event callers share.
''' </summary>
Public Class DatosEventos
    ''' <summary>
    ''' The document field (parametro2 of ProcesarEventos) that system error events pass: it has no
    ''' number before its first "_", so the event is printed but kept under no document.
    ''' </summary>
    Public Shared SerieEmpresa As String = "_ _ _ _ _ _"
End Class
