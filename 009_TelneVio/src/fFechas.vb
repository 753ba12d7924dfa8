' Gathers the form's report choices (type index, start and end date text, print and method
' selections) into a list and passes it to InsertarMensajes for the configured path; the load
' handler sets default selections.
Imports AlbeNia.Libreria

Partial Public Class fFechas

    Dim datosAEscribir As New ArrayList
    Dim OperacionesComunesMensajes As New OperacionesComunesMensajes
    ''' <summary>
    ''' Exceptions are not rethrown; any exception's message becomes the return value for the caller
    ''' to check.
    ''' </summary>
    Public Function EscribirFechas()
        Dim mensajeError = ""
        Try

            ' The order of these five Adds fixes each value's position in the written data.
            datosAEscribir.Add(cbxTipo.SelectedIndex)
            datosAEscribir.Add(dtpFechaInicial.Text)
            datosAEscribir.Add(dtpFechaFinal.Text)
            datosAEscribir.Add(cbxImpresion.SelectedItem)
            datosAEscribir.Add(cbxMetodo.SelectedItem)
            OperacionesComunesMensajes.InsertarMensajes(RutaPrincipal.RutaConfigOMensajeSelviria, datosAEscribir, True)
        Catch ex As Exception
            mensajeError = ex.Message
        End Try
        Return mensajeError
    End Function

    Private Sub fFechas_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' These defaults make sure every combo box has a selection before EscribirFechas reads it.
        cbxTipo.SelectedIndex = 1
        cbxImpresion.SelectedIndex = 0
        cbxMetodo.SelectedIndex = 0
    End Sub
End Class
