' Writes the cheque print format chosen with radio buttons to a message file: the load handler
' sets the default choice, and EscribirDatos deletes the old file, maps the checked button to an
' "@p05" line and passes it to InsertarMensajes.
Imports System.Data.SqlClient
Imports System.IO
Imports AlbeNia.Libreria
Imports AlbeNia.Libreria.MoverYEliminarArchivos
Imports AlbeNia.Libreria.RutaPrincipal

Partial Public Class fBelriLioCheque
    ''' <summary>
    ''' As a field, this list keeps lines added by earlier calls to EscribirDatos.
    ''' </summary>
    Dim datosAEscribir As New ArrayList
    Private OperacionesComunesMensajes As New OperacionesComunesMensajes
    Private CrearDirectorio As New CrearDirectorios

    Private Sub fBelriLioCheque_Load(sender As Object, e As EventArgs) Handles Me.Load
        rbtnCruzado.Checked = True
        rbtnPaguesePrimerB.Checked = False
        rbtnPaguesePrimerBSC.Checked = False
    End Sub

    Public Function EscribirDatos()

        ' Stays empty on success; otherwise holds the directory-creation result or an exception
        ' message.
        Dim resultado As String = ""

        Try
            EliminarArchivo(RutaConfigOMensajeBelriLioCheque)

            If Not System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(RutaConfigOMensajeTalnozoFactura)) Then
                resultado = CrearDirectorio.CrearDirectorio(System.IO.Path.GetDirectoryName(RutaConfigOMensajeTalnozoFactura))
            End If

            Dim formato As String
            formato = ""

            ' Later checks overwrite earlier ones, so btnNinguno wins if several are checked; with
            ' none checked an empty line is written.
            If Me.rbtnCruzado.Checked = True Then
                formato = "@p05 1"
            End If

            If Me.rbtnPaguesePrimerB.Checked = True Then
                formato = "@p05 2"
            End If

            If Me.rbtnPaguesePrimerBSC.Checked = True Then
                formato = "@p05 3"
            End If

            If Me.btnNinguno.Checked = True Then
                formato = "@p05 "
            End If

            datosAEscribir.Add(formato)

            OperacionesComunesMensajes.InsertarMensajes(RutaConfigOMensajeBelriLioCheque, datosAEscribir, True)
        Catch ex As Exception
            ' Failures come back as text instead of being thrown.
            resultado = ex.Message
        End Try

        Return resultado

    End Function

End Class
