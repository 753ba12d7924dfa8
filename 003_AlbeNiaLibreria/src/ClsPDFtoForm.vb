''' <summary>
''' Runs the external pdftops program on a PDF to make a PostScript form file from its first page.
''' Callers set PDFPath and PdfToPSExe, call ConvertPDFtoForm, then read PDFFormPath, which only
''' that call fills. The function returns True to signal failure, not success.
''' </summary>
Public Class ClsPDFtoForm

    Private _PDFPath As String
    Private _PDFFormPath As String
    ''' <summary>Path del Programa pdftops.exe 
    ''' Ejemplo de pdftops.exe -> C:\PDFtoForm\pdftops</summary>
    Private _PdfToPSExe As String

    Public Property PDFPath As String
        Get
            Return _PDFPath
        End Get
        Set(ByVal value As String)
            _PDFPath = value
        End Set
    End Property

    ReadOnly Property PDFFormPath As String
        Get
            Return _PDFFormPath
        End Get
    End Property

    Public Property PdfToPSExe As String
        Get
            Return _PdfToPSExe
        End Get
        Set(ByVal value As String)
            _PdfToPSExe = value
        End Set
    End Property

    Public Function ConvertPDFtoForm() As Boolean

        Dim Error_Renamed As Boolean = False
        Dim p As New System.Diagnostics.Process
        Dim sPdfToPS As String = _PdfToPSExe

        ' The output goes beside the input, with "Form.ps" in place of the extension; for example,
        ' C:\in\doc.pdf gives C:\in\docForm.ps.
        _PDFFormPath = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(_PDFPath), System.IO.Path.GetFileNameWithoutExtension(_PDFPath) & "Form.ps")

        If Not System.IO.File.Exists(sPdfToPS) Then
            Error_Renamed = True
        End If

        Try
            p.StartInfo.FileName = sPdfToPS
            ' The pdftops options -f 1 -l 1 limit the conversion to page one, and -form writes
            ' that page as a PostScript form.
            p.StartInfo.Arguments = String.Format("-f 1 -l 1 -form ""{0}"" ""{1}""", _PDFPath, _PDFFormPath)
            p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p.StartInfo.CreateNoWindow = True
            p.Start()
            ' Waits at most 20 seconds; a process still running after that is killed, and the exit
            ' code is checked only when the process ended by itself.
            p.WaitForExit(20000)

            If Not p.HasExited Then
                p.Kill()
            Else
                If p.ExitCode <> 0 Then
                    Error_Renamed = True
                End If
            End If
            p.Close()
        Catch ex As Exception
            Error_Renamed = True
        End Try

        Return Error_Renamed

    End Function


End Class
