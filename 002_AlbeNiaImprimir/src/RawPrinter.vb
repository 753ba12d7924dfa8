Imports System.IO
Imports System.Text

''' <summary>
''' Sends bytes unchanged to a printer's queue. The spooler is CUPS: "lp -d printer -o raw".
''' A refused job throws with the spooler's message.
''' </summary>
Public Class RawPrinter
    Public Shared Sub SendFileToPrinter(impresora As String, archivo As String, nombreDocumento As String)
        SendBytesToPrinter(impresora, File.ReadAllBytes(archivo), nombreDocumento)
    End Sub

    ''' <summary>The text goes as the system's ANSI bytes.</summary>
    Public Shared Sub SendStringToPrinter(impresora As String, texto As String)
        SendBytesToPrinter(impresora, Encoding.Default.GetBytes(texto), "RAW Document")
    End Sub

    Private Shared Sub SendBytesToPrinter(impresora As String, datos As Byte(), nombreDocumento As String)
        Dim inicio As New ProcessStartInfo("lp", "-s -o raw -d """ & impresora & """ -t """ & nombreDocumento & """") With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardError = True}
        Using proceso = Process.Start(inicio)
            proceso.StandardInput.BaseStream.Write(datos, 0, datos.Length)
            proceso.StandardInput.Close()
            Dim errores = proceso.StandardError.ReadToEnd()
            proceso.WaitForExit()
            If proceso.ExitCode <> 0 Then Throw New IOException(errores.Trim)
        End Using
    End Sub
End Class
