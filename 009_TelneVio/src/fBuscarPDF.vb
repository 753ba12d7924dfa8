' Finds PDF files anywhere under a chosen folder, including subfolders, whose name without
' extension exactly matches a typed name or a number in a typed range, and passes each match to
' Process.Start. The folder text box is the shared state: it is filled from the folder dialog's
' SelectedPath on load and after each browse, and both search buttons read it. A single-name
' search keeps the most recently written file when several subfolders hold the same name. A range
' search opens every match. Most exceptions are caught silently and leave an empty result.
Imports System.IO
Public Class fBuscarPDF

    Private Sub fBuscarPDF_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        carpetaBusqueda.Text = seleccionarCarpeta.SelectedPath
    End Sub

    ''' <summary>
    ''' Returns the full path of the match, or an empty string when there is no match or the listing
    ''' throws. The caller reports both cases as a missing file.
    ''' </summary>
    Private Function BuscarNombreArchivo(ByVal nombreArchivo As String, ByVal rutaCarpeta As String)
        Dim listadoArchivos As New List(Of String)
        Dim archivosFiltrados As New List(Of String)
        Dim archivoEncontrado As String = String.Empty
        Try
            listadoArchivos = Directory.GetFiles(rutaCarpeta, "*.pdf", SearchOption.AllDirectories).ToList

            For Each nombre In listadoArchivos
                ' Equals here is ordinal and case-sensitive, so "Factura" does not match
                ' "factura.pdf". Only the extension is ignored.
                If Path.GetFileNameWithoutExtension(nombre).Equals(nombreArchivo) Then 'Existe el nombre del archivo asolutamente exacto.
                    archivosFiltrados.Add(nombre)
                End If
            Next


            If archivosFiltrados.Count > 0 Then
                If archivosFiltrados.Count = 1 Then
                    archivoEncontrado = archivosFiltrados(0)
                Else
                    ' Only reached with two or more matches, which keeps
                    ' BuscarUltimaModificacion's index 0 valid.
                    archivoEncontrado = BuscarUltimaModificacion(archivosFiltrados)
                End If
            End If

        Catch ex As Exception

        End Try


        Return archivoEncontrado

    End Function

    ''' <summary>
    ''' Matches names equal to the plain decimal text of each number from inicio to fin inclusive.
    ''' For example, 5 to 7 matches "6.pdf" but not "06.pdf". Results follow GetFiles order, not
    ''' numeric order, and cost grows with files times range size.
    ''' </summary>
    Private Function BuscarRangosArchivos(ByVal inicio As Integer, ByVal fin As Integer, ByVal rutaCarpeta As String)

        Dim listadoArchivos As New List(Of String)
        Dim archivosFiltrados As New List(Of String)
        Try
            listadoArchivos = Directory.GetFiles(rutaCarpeta, "*.pdf", SearchOption.AllDirectories).ToList

            For Each nombre In listadoArchivos

                For i As Integer = inicio To fin

                    If Path.GetFileNameWithoutExtension(nombre).Equals(i.ToString) Then 'Existe el nombre del archivo asolutamente exacto.
                        archivosFiltrados.Add(nombre)
                    End If


                Next

            Next

        Catch ex As Exception

        End Try


        ' If the folder listing throws, this is an empty list, which the caller reports as no
        ' files in the range.
        Return archivosFiltrados
    End Function


    Private Sub buscarArchivo_Click(sender As Object, e As EventArgs) Handles buscarArchivo.Click
        Try
            Dim archivoABuscar As String = nombreABuscar.Text
            Dim archivoEncontrado As String
            Dim carpeta As String = carpetaBusqueda.Text
            If carpeta <> "" Then
                If archivoABuscar <> "" Then
                    archivoEncontrado = BuscarNombreArchivo(archivoABuscar, carpeta)
                    If archivoEncontrado <> "" Then
                        ' Any failure to start the file falls to the empty Catch, so the user sees
                        ' no message.
                        Process.Start(archivoEncontrado)
                    Else
                        MessageBox.Show("No existe el archivo.")
                    End If
                Else
                    MessageBox.Show("No hay archivo a buscar.")
                End If
            Else
                MessageBox.Show("No hay directorio en el cual buscar.")
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Keeps the file with the latest LastWriteTime. The strict comparison means that on a tie the
    ''' earlier item in the list wins.
    ''' </summary>
    Private Function BuscarUltimaModificacion(ByVal archivosEncontrados As List(Of String))
        Dim archivoEncontrado As String = archivosEncontrados(0)
        Try
            For Each archivo As String In archivosEncontrados
                If File.GetLastWriteTime(archivoEncontrado) < File.GetLastWriteTime(archivo) Then
                    archivoEncontrado = archivo
                End If
            Next
        Catch ex As Exception

        End Try
        Return archivoEncontrado
    End Function


    Private Sub activarSeleccion_Click(sender As Object, e As EventArgs) Handles activarSeleccion.Click
        seleccionarCarpeta.ShowDialog()
        ' The dialog result is not checked. Cancelling leaves SelectedPath, and so the box,
        ' unchanged.
        carpetaBusqueda.Text = seleccionarCarpeta.SelectedPath
    End Sub

    Private Sub buscarRangos_Click(sender As Object, e As EventArgs) Handles buscarRangos.Click
        Dim valorInicial As Integer
        Dim valorFinal As Integer
        Dim carpeta As String = String.Empty
        Dim rangosCorrectos As Boolean = False
        Dim rangosEncontrados As New List(Of String)
        Try
            valorInicial = Integer.Parse(RangoInicial.Text)
            valorFinal = Integer.Parse(RangoFinal.Text)
            carpeta = carpetaBusqueda.Text
            ' Set only after both numbers parse, so text such as "abc" or "1.5" shows the message
            ' and skips the search.
            rangosCorrectos = True

        Catch ex As Exception
            MessageBox.Show("Rangos Incorrectos (Deben ser números).")
        End Try

        If rangosCorrectos Then
            Try

                If carpeta <> "" Then
                    ' Equal bounds are allowed and search a single number.
                    If valorInicial <= valorFinal Then
                        rangosEncontrados = BuscarRangosArchivos(valorInicial, valorFinal, carpeta)
                        If rangosEncontrados.Count > 0 Then
                            For Each archivoEncontrado In rangosEncontrados

                                ' Starts one open per matching file, so a wide range can open many
                                ' documents at once.
                                Process.Start(archivoEncontrado)

                            Next
                        Else
                            MessageBox.Show("No hay archivos en el rango.")
                        End If
                    Else
                        MessageBox.Show("El rango inicial no puede ser mayor al rango final.")
                    End If
                Else
                    MessageBox.Show("No hay directorio en el cual buscar.")
                End If

            Catch ex As Exception

            End Try
        End If


    End Sub

End Class
