''' <summary>
''' Static helpers that delete, move or copy-then-move files and delete folders, returning the
''' shared Mensaje string instead of throwing for caught errors. The move helpers call
''' EliminarArchivo on the destination first, so the later File.Move does not find an existing file
''' there. Mensaje starts as "0" and is never reset, so after one caught exception every later call
''' returns that same message, even when it succeeds.
''' </summary>
Public Class MoverYEliminarArchivos
    Private Shared Mensaje As String = "0"

    Public Shared Function MoverArchivo(rutaOrigenArchivo As String, rutaDestinoArchivo As String)

        Try

            EliminarArchivo(rutaDestinoArchivo)

            System.IO.File.Move(rutaOrigenArchivo, rutaDestinoArchivo)

        Catch oException As System.IO.IOException

            Mensaje = oException.Message

        End Try

        Return Mensaje

    End Function

    Public Shared Function MoverYCopiarArchivo(rutaOrigenArchivo As String, rutaDestinoArchivo As String, rutaACopiarArchivo As String)

        Try


            ' The copy goes into the rutaACopiarArchivo folder under the source's file name and
            ' overwrites any file there; it has to run before the move because the source path is
            ' gone afterwards.
            System.IO.File.Copy(rutaOrigenArchivo, System.IO.Path.Combine(rutaACopiarArchivo, System.IO.Path.GetFileName(rutaOrigenArchivo)), True)


            EliminarArchivo(rutaDestinoArchivo)

            System.IO.File.Move(rutaOrigenArchivo, rutaDestinoArchivo)

        Catch oException As System.IO.IOException

            Mensaje = oException.Message

        End Try

        Return Mensaje

    End Function

    Public Shared Function EliminarArchivo(rutaOrigenArchivo As String)

        Try

            If Not String.IsNullOrWhiteSpace(rutaOrigenArchivo) AndAlso _
                                System.IO.File.Exists(rutaOrigenArchivo) Then

                System.IO.File.Delete(rutaOrigenArchivo)

            End If


        Catch oException As System.IO.IOException

            Mensaje = oException.Message

        End Try

        Return Mensaje

    End Function

    Public Shared Function EliminarDirectorio(directorio As String)

        Try

            If (Not String.IsNullOrWhiteSpace(directorio) AndAlso _
                System.IO.Directory.Exists(directorio)) Then

                System.IO.Directory.Delete(directorio, True)

            End If

        Catch ex As Exception

            Mensaje = ex.Message

        End Try

        Return Mensaje

    End Function


    End Class
