''' <summary>
''' Rounds a Double up or down to a fixed number of decimal places. Both public methods share Round,
''' which scales the value by a power of ten, applies Math.Ceiling or Math.Floor, and scales the
''' result back.
''' </summary>
Public Class RedondearDecimales
    Private Enum RoundingDirection
        Up
        Down
    End Enum

    Private Delegate Function RoundingFunction(ByVal value As Double) As Double

    Public Sub New()
    End Sub

    Public Function RoundUp(ByVal value As Double, ByVal precision As Integer) As Double
        Return Round(value, precision, RoundingDirection.Up)
    End Function

    Public Function RoundDown(ByVal value As Double, ByVal precision As Integer) As Double
        Return Round(value, precision, RoundingDirection.Down)
    End Function

    Private Function Round(ByVal value As Double, ByVal precision As Integer, direccion As RoundingDirection) As Double
        Dim roundingFunc As RoundingFunction

        'Determine the rounding function to use
        If direccion = RoundingDirection.Up Then
            roundingFunc = New RoundingFunction(AddressOf Math.Ceiling)
        Else
            roundingFunc = New RoundingFunction(AddressOf Math.Floor)
        End If

        ' For example, RoundUp(2.341, 2) gives 234.1, ceiling 235, result 2.35. RoundDown(-2.341,
        ' 2) gives -2.35, since Floor moves toward negative infinity.
        value = value * Math.Pow(10, precision)
        value = roundingFunc(value)
        Dim RetornoDecimal As Double = value * Math.Pow(10, -1 * precision)

        Return RetornoDecimal
    End Function
End Class
