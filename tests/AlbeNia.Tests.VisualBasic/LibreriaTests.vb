' Round-trips a temporary PostScript file through the three writers and LeerArchivo. The first
' writer replaces the file's content from an ArrayList, the "A" and "SA" variants append a list or
' a single line, and each returns an empty string on success.
Imports System.IO
Imports AlbeNia.Libreria
Imports Xunit

Public Class LibreriaTests

    <Fact>
    Public Sub EscribirArchivosConsolidados_EscribeYAgregaLineasQueLeerArchivosLee()
        Dim ruta As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".ps")
        Try
            Assert.Equal("", EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacion(ruta, New ArrayList From {"%!PS-Adobe-3.0", "Año 2024"}))
            Assert.Equal("", EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacionA(ruta, New List(Of String) From {"tercera"}))
            Assert.Equal("", EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacionSA(ruta, "cuarta"))

            ' All four lines come back in order, which shows that the two later calls appended
            ' after the lines already written.
            Assert.Equal(New Object() {"%!PS-Adobe-3.0", "Año 2024", "tercera", "cuarta"}, New LeerArchivos().LeerArchivo(ruta, "").ToArray())
            ' CRLF line ends, and no byte-order mark before "%!" (printers look for it first).
            Assert.Equal(4, Split(File.ReadAllText(ruta), vbCrLf).Length - 1)
            Assert.Equal(AscW("%"c), CInt(File.ReadAllBytes(ruta)(0)))

            ' Writing again replaces what was there.
            EscribirArchivosConsolidados.EscribirArchivoNombreFijoYCodificacion(ruta, New ArrayList From {"nueva"})
            ' Only the new line is read back, so nothing of the earlier four remains.
            Assert.Equal(New Object() {"nueva"}, New LeerArchivos().LeerArchivo(ruta, "").ToArray())
        Finally
            File.Delete(ruta)
        End Try
    End Sub

End Class
