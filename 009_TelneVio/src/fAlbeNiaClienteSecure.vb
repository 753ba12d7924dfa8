''' <summary>
''' Asks for the activation code; fAlbeNiaCliente_Load reads it from sCodActivacion after the
''' dialog closes.
''' </summary>
Public Class fAlbeNiaClienteSecure
    Public sCodActivacion As String = ""

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        sCodActivacion = txtCodActivacion.Text
        Close()
    End Sub
End Class
