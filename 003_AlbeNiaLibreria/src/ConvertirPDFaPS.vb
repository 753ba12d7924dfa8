' Converts PDF files into PostScript form resources, gives each one a numbered resource name, and
' merges the results. Each PDF is passed through ClsPDFtoForm (the converter executable comes from
' configuration entry 86) and then ClsPSFormResourceTest. Its <name>Form.ps output is copied to
' Form_ImagenN.ps or Form_FormN.ps, with the /Foo resource name replaced and an invocation hint
' added. A gathering step then reads and deletes every file in the folder whose path contains
' ".PS", not only the files made here. ConvertirPDFAIMagen writes the gathered texts into
' Form_Imagen.ps, while ConvertirPDFAIMagenArreglo returns them as an ArrayList.
Imports System.IO
Public Class ConvertirPDFaPS
    Private ReadOnly LeerArchivos As New LeerArchivos
    ''' <summary>
    ''' Takes a folder, converts each PDF in it, and writes all gathered .ps texts into
    ''' Form_Imagen.ps in that folder.
    ''' </summary>
    Sub ConvertirPDFAIMagen(ByVal rutaPDf As String)
        Dim archivosVisibles As String() = Directory.GetFiles(rutaPDf)
        Dim ArchivosSoloPDF As New ArrayList()
        Dim nombreResultadoConsolidado, rutaResultadoConsolidado As String
        Dim resultadoConsolidadoArray As ArrayList
        ' Keeps the folder path, because rutaPDf is overwritten with each PDF's path in the loop
        ' below and the second directory scan needs the folder again.
        Dim auxRutaPDF As String = rutaPDf

        For index = 0 To archivosVisibles.Length - 1
            ' Matches ".PDF" anywhere in the full path, ignoring case, not only as the extension.
            If archivosVisibles(index).ToString().ToUpper().Contains(".PDF") Then
                ArchivosSoloPDF.Add(archivosVisibles(index))
            End If
        Next

        For indexPDf = 0 To ArchivosSoloPDF.Count() - 1

            rutaPDf = ArchivosSoloPDF(indexPDf)

            'Leer archivos en carpeta de manera secuencial
            Dim Encondig As System.Text.Encoding 'Declare the variable
            Encondig = System.Text.Encoding.Default 'Setting up the encoding type

            ' The loop index numbers the resource, so the first PDF becomes Form_Imagen0, the
            ' second Form_Imagen1, and so on; the same name is used for the output file
            ' Form_ImagenN.ps.
            Dim nombreArchivoUsar As String = "Form_Imagen" & indexPDf
            ' This is where the conversion is expected to leave its output: for C:\in\factura.pdf
            ' it is C:\in\facturaForm.ps.
            Dim rutaPSForm As String = $"{Path.GetDirectoryName(rutaPDf)}\{Path.GetFileNameWithoutExtension(rutaPDf)}Form.ps"
            Dim rutaPSFormNuevo As String = $"{Path.GetDirectoryName(rutaPDf)}\{nombreArchivoUsar}.ps"
            Dim cPdfToForm As New ClsPDFtoForm
            Dim rutaFormResOriginal As String = ""
            Dim rutaFormResTest As String = ""
            ' A leftover file from an earlier run is removed, so the check below finds it missing
            ' and the conversion runs.
            If File.Exists(rutaPSForm) Then File.Delete(rutaPSForm)

            If Not File.Exists(rutaPSForm) Then
                cPdfToForm.PDFPath = rutaPDf
                cPdfToForm.PdfToPSExe = DatosConfiguracion(86)
                cPdfToForm.ConvertPDFtoForm()
                rutaFormResOriginal = cPdfToForm.PDFFormPath
                ' The test file sits next to the form resource: C:\in\facturaForm.ps gives
                ' C:\in\facturaFormTEST.PS.
                rutaFormResTest = $"{Path.GetDirectoryName(rutaFormResOriginal)}\{Path.GetFileNameWithoutExtension(rutaFormResOriginal)}TEST.PS"
                Dim cPSFormResTest As New ClsPSFormResourceTest
                cPSFormResTest.PSFormResPath = rutaFormResOriginal
                cPSFormResTest.PSFormResTestPath = rutaFormResTest
                cPSFormResTest.CreatePSResTest()
            End If
            ' FileMode.Open throws if the conversion did not leave <name>Form.ps at rutaPSForm,
            ' and FileMode.Create overwrites an older Form_ImagenN.ps; reading and writing use the
            ' same encoding.
            Dim source As FileStream = New FileStream(rutaPSForm, FileMode.Open, FileAccess.Read)
            Dim reader As StreamReader = New StreamReader(source, Encondig)
            Dim target As FileStream = New FileStream(rutaPSFormNuevo, FileMode.Create, FileAccess.Write)
            Dim writer As StreamWriter = New StreamWriter(target, Encondig)
            While reader.Peek() > -1
                Dim auxliarTexto As String = reader.ReadLine()

                ' Only a line containing "/Foo exch " is rewritten, and every "/Foo" in it becomes
                ' the numbered name: "/Foo exch def" becomes "/Form_Imagen0 exch def". A commented
                ' execform line showing how to call the form is written after it.
                If auxliarTexto.Contains("/Foo exch ") Then
                    Dim textoTransformado As String = auxliarTexto.Replace("/Foo", $"/{nombreArchivoUsar.Trim()}")

                    writer.WriteLine(textoTransformado)
                    writer.WriteLine(" ")
                    writer.WriteLine("%### PARA INVOCAR ESTA FORMA DEBE UTILIZAR LA SIGUIENTE LINEA ###")
                    writer.WriteLine($"% /{nombreArchivoUsar.Trim()} /Form findresource execform")
                    writer.WriteLine(" ")
                Else
                    writer.WriteLine(auxliarTexto)
                End If
            End While
            'cerramos los flujos al leer y escribir  
            reader.Close()
            source.Close()
            writer.Close()
            target.Close()
            'Despues de terminar todo el proceso se eliminan los archivos PDFForm y el PDFFormTest 
            MoverYEliminarArchivos.EliminarArchivo(rutaFormResTest)
            MoverYEliminarArchivos.EliminarArchivo(rutaFormResOriginal)
        Next
        nombreResultadoConsolidado = "Form_Imagen"
        ' After the loop rutaPDf holds the last PDF's path, so when at least one PDF was processed
        ' this points to Form_Imagen.ps inside the input folder.
        rutaResultadoConsolidado = $"{Path.GetDirectoryName(rutaPDf)}\{nombreResultadoConsolidado}.ps"
        ' An older consolidated file is deleted first; otherwise the .PS scan below would read it
        ' and fold it into the new result.
        MoverYEliminarArchivos.EliminarArchivo(rutaResultadoConsolidado)
        '***************** Para acumular los resultados ternerermos que volver a leer el directorio***********************
        Dim archivosVisiblesAuxiliar As String() = Directory.GetFiles(auxRutaPDF)
        'Definimos un arrayList para contener los archivos
        ArchivosSoloPDF.Clear()
        For index = 0 To archivosVisiblesAuxiliar.Length - 1
            If archivosVisiblesAuxiliar(index).ToString().ToUpper().Contains(".PS") Then
                ArchivosSoloPDF.Add(archivosVisiblesAuxiliar(index))
            End If
        Next
        resultadoConsolidadoArray = New ArrayList
        For indice = 0 To ArchivosSoloPDF.Count() - 1
            Try
                ' Reading and deleting share one Try. If reading fails, the message goes to the
                ' console, the file stays on disk, and its text is left out of the result.
                Dim resultadoLectura As String = LeerArchivos.LeerArchivoString(ArchivosSoloPDF(indice))
                resultadoConsolidadoArray.Add(resultadoLectura)
                MoverYEliminarArchivos.EliminarArchivo(ArchivosSoloPDF(indice))
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
        Next
        EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacion(rutaResultadoConsolidado, resultadoConsolidadoArray)

    End Sub
    ''' <summary>
    ''' Converts a single PDF and names its resource Form_Form plus indiceArchivo (3 gives
    ''' Form_Form3). Instead of writing a merged file, it returns the texts of all .ps files in the
    ''' PDF's folder as an ArrayList.
    ''' </summary>
    Function ConvertirPDFAIMagenArreglo(ByVal rutaPDf As String, ByVal indiceArchivo As Integer)
        Dim auxArchivo As String = rutaPDf
        Dim ArchivosSoloPDF As New ArrayList()
        Dim nombreResultadoConsolidado, rutaResultadoConsolidado As String
        Dim resultadoConsolidadoArray As ArrayList

        ArchivosSoloPDF.Add(rutaPDf)

        For indexPDf = 0 To ArchivosSoloPDF.Count() - 1

            rutaPDf = ArchivosSoloPDF(indexPDf)

            'Leer archivos en carpeta de manera secuencial
            Dim Encondig As System.Text.Encoding 'Declare the variable
            Encondig = System.Text.Encoding.Default 'Setting up the encoding type

            Dim nombreArchivoUsar As String = "Form_Form" & indiceArchivo
            Dim rutaPSForm As String = $"{Path.GetDirectoryName(rutaPDf)}\{Path.GetFileNameWithoutExtension(rutaPDf)}Form.ps"
            Dim rutaPSFormNuevo As String = $"{Path.GetDirectoryName(rutaPDf)}\{nombreArchivoUsar}.ps"
            Dim cPdfToForm As New ClsPDFtoForm
            If File.Exists(rutaPSForm) Then File.Delete(rutaPSForm)
            cPdfToForm.PDFPath = rutaPDf
            cPdfToForm.PdfToPSExe = DatosConfiguracion(86)
            cPdfToForm.ConvertPDFtoForm()
            Dim rutaFormResOriginal As String = cPdfToForm.PDFFormPath
            Dim rutaFormResTest As String = $"{Path.GetDirectoryName(rutaFormResOriginal)}\{Path.GetFileNameWithoutExtension(rutaFormResOriginal)}TEST.PS"
            Dim cPSFormResTest As New ClsPSFormResourceTest
            cPSFormResTest.PSFormResPath = rutaFormResOriginal
            cPSFormResTest.PSFormResTestPath = rutaFormResTest
            cPSFormResTest.CreatePSResTest()

            Dim source As FileStream = New FileStream(rutaPSForm, FileMode.Open, FileAccess.Read)
            Dim reader As StreamReader = New StreamReader(source, Encondig)
            Dim target As FileStream = New FileStream(rutaPSFormNuevo, FileMode.Create, FileAccess.Write)
            Dim writer As StreamWriter = New StreamWriter(target, Encondig)
            While reader.Peek() > -1
                Dim auxliarTexto As String = reader.ReadLine()

                If auxliarTexto.Contains("/Foo exch ") Then
                    Dim textoTransformado As String = auxliarTexto.Replace("/Foo", $"/{nombreArchivoUsar.Trim()}")

                    writer.WriteLine(textoTransformado)
                    writer.WriteLine(" ")
                    writer.WriteLine("%### PARA INVOCAR ESTA FORMA DEBE UTILIZAR LA SIGUIENTE LINEA ###")
                    writer.WriteLine($"% /{nombreArchivoUsar.Trim()} /Form findresource execform")
                    writer.WriteLine(" ")
                Else
                    writer.WriteLine(auxliarTexto)
                End If
            End While
            'cerramos los flujos al leer y escribir  
            reader.Close()
            source.Close()
            writer.Close()
            target.Close()
            'Despues de terminar todo el proceso se eliminan los archivos PDFForm y el PDFFormTest 
            MoverYEliminarArchivos.EliminarArchivo(rutaFormResTest)
            MoverYEliminarArchivos.EliminarArchivo(rutaFormResOriginal)
        Next
        nombreResultadoConsolidado = "Form_Form"
        rutaResultadoConsolidado = $"{Path.GetDirectoryName(rutaPDf)}\{nombreResultadoConsolidado}.ps"
        ' Form_Form.ps is deleted so a leftover copy is not gathered; this method never writes it,
        ' and the caller gets the texts through the return value.
        MoverYEliminarArchivos.EliminarArchivo(rutaResultadoConsolidado)
        '***************** Para acumular los resultados ternerermos que volver a leer el directorio***********************
        Dim archivosVisibles As String() = Directory.GetFiles(Path.GetDirectoryName(auxArchivo))
        ArchivosSoloPDF.Clear()
        For index = 0 To archivosVisibles.Length - 1
            If archivosVisibles(index).ToString().ToUpper().Contains(".PS") Then
                ArchivosSoloPDF.Add(archivosVisibles(index))
            End If
        Next
        resultadoConsolidadoArray = New ArrayList
        For indice = 0 To ArchivosSoloPDF.Count() - 1
            Try
                Dim resultadoLectura As String = LeerArchivos.LeerArchivoString(ArchivosSoloPDF(indice))
                resultadoConsolidadoArray.Add(resultadoLectura)
                MoverYEliminarArchivos.EliminarArchivo(ArchivosSoloPDF(indice))
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
        Next
        Return resultadoConsolidadoArray

    End Function
End Class
