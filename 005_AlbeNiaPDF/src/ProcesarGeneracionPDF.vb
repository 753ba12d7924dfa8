''' <summary>
''' Makes a PDF from a PostScript file through the Ghostscript DLL (GSapi64 or GSapi32).
''' </summary>
Public Class ProcesarGeneracionPDF
    ''' <summary>
    ''' argumentos are comma-separated Ghostscript switches (program name first, at most 11):
    ''' the empty "-sOutputFile=" gets archivoPDF and the item after "-f" gets archivoPS. A
    ''' plataforma containing "gswindll64" uses the 64-bit API, anything else the 32-bit one.
    ''' A failed run throws with Ghostscript's own output.
    ''' </summary>
    Public Sub GenerarConGSdllSinConfiguracion(plataforma As String, archivoPS As String, archivoPDF As String, argumentos As String)
        Dim args() As String = Split(argumentos, ",")
        ReDim Preserve args(10)
        For i = 0 To 10
            args(i) = If(args(i), "").Trim
        Next
        For i = 0 To 10
            If args(i) = "-sOutputFile=" Then args(i) &= archivoPDF
            ' Ghostscript 10 no longer has .setpdfwrite (long a no-op), so it runs only where defined.
            If args(i) = ".setpdfwrite" Then args(i) = "/.setpdfwrite where {pop .setpdfwrite} if"
            If args(i) = "-f" AndAlso i < 10 Then args(i + 1) = archivoPS
        Next
        Dim generado As Boolean
        Dim salida As String
        If plataforma.Contains("gswindll64") Then
            generado = GSapi64.ConvertFile(args(0), args(1), args(2), args(3), args(4), args(5), args(6), args(7), args(8), args(9), args(10))
            salida = GSapi64.iGsapiReturnCode & " " & GSapi64.sGSOutput
        Else
            generado = GSapi32.ConvertFile(args(0), args(1), args(2), args(3), args(4), args(5), args(6), args(7), args(8), args(9), args(10))
            salida = GSapi32.iGsapiReturnCode & " " & GSapi32.sGSOutput
        End If
        If Not generado Then Throw New Exception("Ghostscript " & salida)
    End Sub
End Class
