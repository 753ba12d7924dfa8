' Converts a PDF to a text file by running an external program, then decides which of the two
' files to keep. ConvertirPdfATexto takes the program and its options from configuration and
' expects the output beside the input with a .txt extension. It checks that output with
' RevisarArchivoValido and deletes either the PDF or the text file depending on the result.
' ConvertirPdfATextoConParametros takes the program as an argument, uses fixed options and skips
' the validity check.
Imports AlbeNia.Libreria.ManejosArchivos.ManejoExcepciones.EventosSistema
Imports AlbeNia.Libreria.ManejosArchivos.ManejoExcepciones
Imports AlbeNia.Libreria.ManejosArchivos.ManejoDatos.Limpieza
Imports System.Drawing.Imaging
Imports System.Text.Encodings.Web
Imports AlbeNia.BaseDatos
Imports AlbeNia.Libreria.ManejosArchivos.ManejoDirectorios
Imports AlbeNia.Libreria.ManejosArchivos.ManejoArchivos
Imports AlbeNia.Libreria.ManejosArchivos.ManejoDatos.ManejoStrings
Imports AlbeNia.Libreria.ManejosArchivos.ManejoSharepointOnline
Imports AlbeNia.Libreria.ManejosArchivos.ManejoDocumentos
Imports AlbeNia.Libreria.ManejosArchivos.ManejoExcepciones.EventosProcesamientoSistema
Imports AlbeNia.Libreria.ManejosArchivos.ManejoFtp
Imports AlbeNia.Libreria.ManejosArchivos.ManejoExcel
Imports System.IO
Public Class PdfToText
    Private ReadOnly RevisarArchivosValidosParaProcesamiento As New RevisarArchivosValidosParaProcesamiento
    Private ReadOnly EjecutarProceso As New EjecutarProcesos
    Public Function ConvertirPdfATexto(archivo As String)
        Dim Archivo_PDF_Convertido As String = ""
        Try
            ' The test looks for "pdf" anywhere in the path, not only in the extension. A path
            ' without it makes the function return an empty string without running anything.
            If archivo.Contains("pdf") OrElse archivo.Contains("PDF") Then


                ' An empty options entry is filled with "-layout" and written back, so later calls
                ' find it already set.
                If DatosConfiguracion(311) = "" Then
                    DatosConfiguracion(311) = "-layout"
                End If

                EjecutarProceso.EjecutarProceso(DatosConfiguracion(207), DatosConfiguracion(311) & " " & Chr(34) & archivo & Chr(34), False)

                ' The expected output path swaps ".pdf" or ".PDF" for ".txt", so
                ' "C:\in\USR01_factura.pdf" becomes "C:\in\USR01_factura.txt". This path is
                ' returned even when no text file was produced.
                Archivo_PDF_Convertido = archivo.Replace(".pdf", ".txt")
                Archivo_PDF_Convertido = Archivo_PDF_Convertido.Replace(".PDF", ".txt")

                If RevisarArchivosValidosParaProcesamiento.RevisarArchivoValido(Archivo_PDF_Convertido, Archivo_PDF_Convertido, Archivo_PDF_Convertido) Then
                    If File.Exists(Archivo_PDF_Convertido) Then
                        File.Delete(archivo)
                    End If

                    ' If the PDF is still present, no text output exists and configuration entry
                    ' 322 is true, the PDF is deleted. When entry 310 is true, deletion happens
                    ' only if the name before the first underscore matches the running user,
                    ' ignoring case; "USR01_factura.pdf" is then deleted only for user USR01.
                    If File.Exists(archivo) AndAlso Not File.Exists(Archivo_PDF_Convertido) AndAlso DatosConfiguracion(322) Then
                        If DatosConfiguracion(310) = True Then
                            Dim nombreArchivo As String = Path.GetFileName(archivo)
                            Dim ValorGuion_bajo As String = ""
                            If nombreArchivo.Contains("_") Then
                                ValorGuion_bajo = SafeSubstring(nombreArchivo, 0, nombreArchivo.IndexOf("_")).Trim
                            End If
                            Dim UsuarioEjecucion As String = BuscarUsuarioEjecucion.GetProcessUserName
                            If ValorGuion_bajo.ToUpper = UsuarioEjecucion.ToUpper Then
                                File.Delete(archivo)
                            End If
                        Else
                            File.Delete(archivo)
                        End If
                    End If
                Else
                    ' A text file that fails the check is removed, but its path is still returned.
                    If File.Exists(Archivo_PDF_Convertido) Then
                        File.Delete(Archivo_PDF_Convertido)
                    End If
                End If

            End If

        Catch ex As Exception
            ' Any failure removes the text output if one was written.
            If File.Exists(Archivo_PDF_Convertido) Then
                File.Delete(Archivo_PDF_Convertido)
            End If
        End Try
        Return Archivo_PDF_Convertido
    End Function
    Public Function ConvertirPdfATextoConParametros(archivo As String, ejecutable As String)
        Dim ArchivoPdfConvertido As String = ""
        If archivo.Contains("pdf") Then
            EjecutarProceso.EjecutarProceso(ejecutable, "-layout " & Chr(34) & archivo & Chr(34), False)
            ArchivoPdfConvertido = archivo.Replace(".pdf", ".txt")
            If File.Exists(ArchivoPdfConvertido) Then
                File.Delete(archivo)
            End If
        End If


        Return ArchivoPdfConvertido
    End Function
End Class
