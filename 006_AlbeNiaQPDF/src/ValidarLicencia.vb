' Builds the PDF library object from the 64-bit or 32-bit DLL in the install folder, depending on
' the version text. It then unlocks it with a key and returns Nothing when unlocking returns 0.
Imports AlbeNia.Libreria
Imports AlbeNia.QPDF.DebenuPDFLibraryDLL1312

Public Class ValidarLicencia
    Private Shared ValidarVersionNRA As New AlbeNia.Libreria.ValidarVersionNRA
    ''' <summary>
    ''' The incoming DPL value is ignored and always replaced.
    ''' </summary>
    Public Shared Function ValidarLicenciaQPDF(DPL As PDFLibrary)

        If ValidarVersionNRA.ValidarVersionNRA().Contains("64 bits") Then
            DPL = New PDFLibrary(AlbeNia.Libreria.RutaPrincipal.RutaInstalacion & "\DebenuPDFLibrary64DLL1312.dll")
        Else
            DPL = New PDFLibrary(AlbeNia.Libreria.RutaPrincipal.RutaInstalacion & "\DebenuPDFLibraryDLL1312.dll")
        End If

        Dim sClave = "YOUR-LICENSE-KEY"

        Dim result = DPL.UnlockKey(sClave)
        If result = 0 Then
            DPL = Nothing
        End If

        Return (DPL)
    End Function
End Class
