''' <summary>
''' Resets a form's direct child controls: text boxes and combo boxes get empty text, check boxes
''' are unchecked, and DataGrid controls lose their data source. Controls nested inside containers
''' are not visited.
''' </summary>
Public Class LimpiarControles
    Public Sub LimpiarControlesFormulario(control As System.Windows.Forms.Form)

        For Each c As Object In control.Controls
            For Each elemento As Windows.Forms.Control In control.Controls
                If TypeOf elemento Is System.Windows.Forms.TextBox Then
                    elemento.Text = ""
                ElseIf TypeOf elemento Is System.Windows.Forms.CheckBox Then
                    CType(elemento, System.Windows.Forms.CheckBox).Checked = False
                ElseIf TypeOf elemento Is System.Windows.Forms.ComboBox Then
                    CType(elemento, System.Windows.Forms.ComboBox).Text = ""
                ElseIf TypeOf elemento Is System.Windows.Forms.DataGrid Then
                    CType(elemento, System.Windows.Forms.DataGrid).DataSource = Nothing
                End If
            Next
        Next
    End Sub
End Class
