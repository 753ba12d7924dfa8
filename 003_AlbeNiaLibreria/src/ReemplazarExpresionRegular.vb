Imports System.Text.RegularExpressions

Public Class ReemplazarExpresionRegular

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Reemplaza un texto por contenido que coincida con una expresion regular
    ''' </summary>
    ''' <param name="Cadena">Cadena a reemplazar su texto</param>
    ''' <param name="ExpresionRegular">Expresion regular de validacion</param>
    ''' <param name="Reemplazo">Texto de reemplazo</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReplaceER(ByVal Cadena As String, ByVal ExpresionRegular As String, ByVal Reemplazo As String) As String
        ' Each end is checked separately. "\d+" becomes "(\d+)", while "(a)|(b)" is left
        ' unchanged. The added group shifts group numbers, so $1 in Reemplazo means the whole
        ' match.
        If ExpresionRegular.StartsWith("(") = False Then
            ExpresionRegular = "(" + ExpresionRegular
        End If

        If ExpresionRegular.EndsWith(")") = False Then
            ExpresionRegular = ExpresionRegular + ")"
        End If

        Cadena = Regex.Replace(Cadena, ExpresionRegular, Reemplazo)

        Return Cadena
    End Function
End Class
