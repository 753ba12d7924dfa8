''' <summary>
''' Printer lookups: one returns the printer name held by a new PrintDialog's settings without
''' showing the dialog, the other returns every installed printer name as a list.
''' </summary>
Public Class SeleccionarImpresora
    Public Function seleccionarImpresora() As String
        Dim printerName As String
        Dim x As New System.Windows.Forms.PrintDialog
        printerName = x.PrinterSettings.PrinterName

        Return printerName

    End Function

    Public Function ListarPestanaPanelWindows()
        Dim _list As New List(Of String)
        For Each o In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            _list.Add(o.ToString)
        Next
        Return _list
    End Function
End Class
