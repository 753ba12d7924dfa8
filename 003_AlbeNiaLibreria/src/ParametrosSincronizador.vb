''' <summary>
''' Request shapes serialized to JSON by SincronizadorFacturaElectronica: application and company
''' identifiers with a list of document rows; every string field starts empty, the list as Nothing.
''' </summary>
Friend Class ParametrosSincronizador

    Public ApplicationIdentifier As String = ""

    Public CompanyIdentifier As String = ""

    Public ElectronicDocumentRows As List(Of ElectronicDocumentRow)

End Class

Friend Class ElectronicDocumentRow

    Public RowIdentifier As String = ""

    Public DocumentType As String = ""

    Public DocumentNumber As String = ""

    Public DocumentDate As String = ""

    Public CustomerMail As String = ""

    Public CustomerName As String = ""

    Public DocumentTacitApprovalDate As String = ""

End Class
