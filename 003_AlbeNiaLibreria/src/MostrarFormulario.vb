''' <summary>
''' Embeds a form in a panel as a borderless, docked child that fills the panel, stores it in the
''' panel's Tag, and shows it.
''' </summary>
Public Class MostrarFormulario
    Public Sub Mostrar(ByVal formulario As Form, ByVal pnlFormularios As Panel)
        formulario.TopLevel = False
        formulario.FormBorderStyle = FormBorderStyle.None
        formulario.Dock = DockStyle.Fill
        pnlFormularios.Controls.Add(formulario)
        pnlFormularios.Tag = formulario
        formulario.Show()
    End Sub
End Class
