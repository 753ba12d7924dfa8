Imports System.Globalization

''' <summary>
''' Money values shown the way DIAN documents print them, e.g. 1500.5 as "1.500,50".
''' </summary>
Public Class FormatearValoresAEstandarDIAN

    ''' <summary>
    ''' Groups thousands with separadorMiles and writes two decimals after separadorDecimal, or none
    ''' when sinDecimales is True (the value is then rounded). A number (e.g. a database field) is
    ''' taken as it is; text is read with "." as decimal mark and "," grouping, or the other way
    ''' round when valorConComaDecimal is True. Unreadable text comes back as given, and an empty
    ''' field as "".
    ''' </summary>
    Public Shared Function DarFormatoValor(ByVal separadorMiles As String, ByVal separadorDecimal As String, ByVal valor As Object, ByVal sinDecimales As Boolean, ByVal valorConComaDecimal As Boolean) As String
        Dim numero As Decimal
        If TypeOf valor Is String Then
            Dim lectura As New NumberFormatInfo With {.NumberDecimalSeparator = If(valorConComaDecimal, ",", "."), .NumberGroupSeparator = If(valorConComaDecimal, ".", ",")}
            If Not Decimal.TryParse(CStr(valor).Trim(), NumberStyles.Number, lectura, numero) Then Return CStr(valor)
        ElseIf valor Is Nothing OrElse IsDBNull(valor) Then
            Return ""
        Else
            numero = Convert.ToDecimal(valor)
        End If

        Dim escritura As New NumberFormatInfo With {.NumberDecimalSeparator = separadorDecimal, .NumberGroupSeparator = separadorMiles}
        Return numero.ToString(If(sinDecimales, "N0", "N2"), escritura)
    End Function

End Class
