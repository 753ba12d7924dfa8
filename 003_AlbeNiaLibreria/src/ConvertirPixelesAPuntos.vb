''' <summary>
''' Scales a pixel position to points: puntos times posicion over tamanoImagen.
''' </summary>
Public Class ConvertirPixelesAPuntos

    Function CalcularPOsicionesEnPuntos(ByVal puntos As Integer, ByVal posicion As Integer, ByVal tamanoImagen As Integer)
        Return (puntos * posicion) / tamanoImagen
    End Function

End Class
