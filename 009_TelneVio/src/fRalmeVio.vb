' Fills four text fields from a settings file when the form opens and writes them back when the
' generate button is clicked; each line holds a tag and its value separated by two spaces.
Imports System.IO
Public Class fRalmeVio
    Dim LeerArchivos As New AlbeNia.Libreria.LeerArchivos
    Dim OperacionesComunesMensajes As New OperacionesComunesMensajes

    Private Sub fRalmeVio_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If File.Exists(AlbeNia.Libreria.RutaPrincipal.RutaConfigOMensajesRalmeVio) Then
            Dim resultado As String = LeerArchivos.LeerArchivoString(AlbeNia.Libreria.RutaPrincipal.RutaConfigOMensajesRalmeVio)
            Dim Arreglo() As String = Split(resultado, vbNewLine)
            For i = 0 To Arreglo.Count - 1
                ' Only the first two parts are used, so a value that itself contains two spaces is
                ' cut at that point.
                Dim Operador() As String = Split(Arreglo(i), "  ")
                ' Unknown tags are ignored, and line order does not matter.
                Select Case Operador(0)
                    Case "@nombre"
                        txtNombre.Text = Operador(1)
                    Case "@cedula"
                        txtCedula.Text = Operador(1)
                    Case "@peso"
                        txtPeso.Text = Operador(1)
                    Case "@placa"
                        txtPlaca.Text = Operador(1)
                End Select
            Next
        End If

    End Sub
    ''' <summary>
    ''' Returns an empty string on success, or the exception message on failure.
    ''' </summary>
    Public Function EscribirArchivo()
        Dim Respuesta As String = ""
        Try

            Dim List As New ArrayList
            ' Tags must match those the Load handler reads.
            List.Add("@nombre  " + txtNombre.Text)
            List.Add("@cedula  " + txtCedula.Text)
            List.Add("@placa  " + txtPlaca.Text)
            List.Add("@peso  " + txtPeso.Text)

            OperacionesComunesMensajes.InsertarMensajes(AlbeNia.Libreria.RutaPrincipal.RutaConfigOMensajesRalmeVio, List, False)

        Catch ex As Exception
            Respuesta = ex.Message
        End Try

        Return Respuesta
    End Function

    Private Sub btnGenerarArchivo_Click(sender As Object, e As EventArgs) Handles btnGenerarArchivo.Click
        EscribirArchivo()
    End Sub
End Class
