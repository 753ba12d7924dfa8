Imports System.IO
Imports AlbeNia.Libreria

''' <summary>
''' Mass cheques: MelneDorRuta.ini names the cheque file waiting to print (one InIcIo block per
''' cheque); Aceptar writes the chosen signature, bank, restriction and branch into every cheque,
''' Cancelar deletes the cheque file. The choices are the lines of the MelneDor .ini lists.
''' </summary>
Public Class fMelneDorChequeMasivo
    Dim LeerArchivos As New LeerArchivos
    Dim OperacionesComunesMensajes As New OperacionesComunesMensajes
    Dim rutaCheques As String = ""

    Private Sub fMelneDorChequeMasivo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CargarLista(cbxFirma, RutaConfigOBTGFirmas)
        CargarLista(cbxBanco, RutaConfigOBTGBancos)
        CargarLista(cbxRestriccion, RutaConfigOBTGRestricciones)
        CargarLista(cbxSucursal, RutaConfigOBTGSucursales)
        Dim ruta As ArrayList = LeerArchivos.LeerArchivo(RutaConfigOBTGArchivo, "")
        ' A relative path is taken from the installation folder.
        If ruta.Count > 0 Then rutaCheques = Path.Combine(RutaInstalacion, ruta(0).ToString.Trim)
        lblArchivoCheques.Text = rutaCheques
    End Sub

    Private Sub CargarLista(lista As ComboBox, archivo As String)
        lista.Items.Clear()
        For Each linea As String In LeerArchivos.LeerArchivo(archivo, "")
            If linea.Trim <> "" Then lista.Items.Add(linea.Trim)
        Next
    End Sub

    ''' <summary>
    ''' Returns "" on success, otherwise a text starting with "Error".
    ''' </summary>
    Public Function AsignarDatosACheques() As String
        If cbxFirma.Text = "" Or cbxBanco.Text = "" Or cbxRestriccion.Text = "" Or cbxSucursal.Text = "" Then
            Return "Error: seleccione firma, banco, restricción y sucursal"
        End If
        If Not File.Exists(rutaCheques) Then Return "Error: no existe el archivo de cheques " & rutaCheques
        Try
            Dim cheques As New ArrayList
            Dim cantidad As Integer = 0
            For Each linea As String In LeerArchivos.LeerArchivo(rutaCheques, "")
                cheques.Add(linea)
                ' The data go right after the start of each cheque.
                If linea.Trim.ToUpper = "INICIO" Then
                    cheques.Add("@firma " & cbxFirma.Text)
                    cheques.Add("@banco " & cbxBanco.Text)
                    cheques.Add("@restriccion " & cbxRestriccion.Text)
                    cheques.Add("@sucursal " & cbxSucursal.Text)
                    cantidad += 1
                End If
            Next
            If cantidad = 0 Then Return "Error: el archivo no tiene cheques " & rutaCheques
            Dim resultado As String = OperacionesComunesMensajes.InsertarMensajes(rutaCheques, cheques, False)
            If resultado <> "0" Then Return "Error: " & resultado
        Catch ex As Exception
            Return "Error: " & ex.Message
        End Try
        Return ""
    End Function

    Public Sub EliminarCheques()
        MoverYEliminarArchivos.EliminarArchivo(rutaCheques)
    End Sub
End Class
