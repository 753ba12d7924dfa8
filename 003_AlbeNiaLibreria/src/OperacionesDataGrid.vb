''' <summary>
''' Sets the first cell of every DataGridView row to True or False to match Checkeado, which checks
''' or clears all rows at once.
''' </summary>
Public Class OperacionesDataGrid
    Private LeerArchivo As New LeerArchivos
    Public Sub SeleccionarProcesos(Checkeado As Boolean, dgvProcesosA As System.Windows.Forms.DataGridView)
        If Checkeado = True Then
            For PS = 0 To dgvProcesosA.Rows.Count - 1
                dgvProcesosA.Rows(PS).Cells(0).Value = True
            Next
        Else
            For PS = 0 To dgvProcesosA.Rows.Count - 1
                dgvProcesosA.Rows(PS).Cells(0).Value = False
            Next
        End If
    End Sub
End Class
