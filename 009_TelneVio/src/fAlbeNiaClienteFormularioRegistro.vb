''' <summary>
''' Asks for the contact data of the printer registration; btnRegisterPrinter_Click reads them from
''' OperacionesComunesAlbeNiaCliente after this dialog closes.
''' </summary>
Public Class fAlbeNiaClienteFormularioRegistro

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        OperacionesComunesAlbeNiaCliente.Compania = txtCompania.Text
        OperacionesComunesAlbeNiaCliente.Contacto = txtContacto.Text
        OperacionesComunesAlbeNiaCliente.Telefono = txtTelefono.Text
        OperacionesComunesAlbeNiaCliente.Correo = txtCorreo.Text
        OperacionesComunesAlbeNiaCliente.Fecha = dtpFecha.Text
        Close()
    End Sub
End Class
