' Wraps the Windows Forms folder and file pickers so that a control's current text sets where the
' dialog opens, and the chosen path is written back. The file methods share one OpenFileDialog, so
' InitialDirectory and Multiselect set by earlier calls carry over into later ones. Call
' CambioSeleccion(True) before CargarDialogoArcchivoMultiple to let the user pick more than one
' file. A cancelled dialog leaves the target unchanged. Mensaje is set when a chosen path no
' longer exists.
Imports System.IO
Imports System.Windows.Forms

Public Class AbrirDialogo
    ''' <summary>
    ''' All file-picking methods reuse this instance, so a starting folder set by one call stays in
    ''' effect for the next.
    ''' </summary>
    Private ReadOnly ofdFileDialog As New OpenFileDialog
    Private Mensaje As String = ""
    Public Sub CargarDialogoDirectorio(controlInvocacion As Control)
        Dim fbdFolderBrowser As New FolderBrowserDialog
        ' The browser starts at the control's text only when that text names an existing folder;
        ' otherwise the dialog's default location is used.
        If controlInvocacion.Text <> "" Then
            If Directory.Exists(controlInvocacion.Text) = True And controlInvocacion.Text <> "" Then
                fbdFolderBrowser.SelectedPath = controlInvocacion.Text
            End If
        End If
        If fbdFolderBrowser.ShowDialog = DialogResult.OK Then
            If Directory.Exists(fbdFolderBrowser.SelectedPath) = True Then
                controlInvocacion.Text = fbdFolderBrowser.SelectedPath
            Else
                Mensaje = "Carpeta no existe"
            End If
        End If

    End Sub

    Public Sub CargarDialogoArcchivo(controlInvocacion As Control)

        If controlInvocacion.Text <> "" Then
            ' Path.GetDirectoryName keeps only the folder part, e.g. "C:\datos\a.xls" gives
            ' "C:\datos", so the dialog reopens beside the last chosen file.
            If Directory.Exists(Path.GetDirectoryName(controlInvocacion.Text)) = True Then
                ofdFileDialog.InitialDirectory = Path.GetDirectoryName(controlInvocacion.Text)
            End If
        End If

        ' Passing the control as owner makes the dialog modal over that control's form.
        If ofdFileDialog.ShowDialog(controlInvocacion) = DialogResult.OK Then
            If File.Exists(ofdFileDialog.FileName) = True Then
                controlInvocacion.Text = ofdFileDialog.FileName
            Else
                Mensaje = "Carpeta no existe"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Chosen files are appended to the existing items, which are not cleared, so picking the same
    ''' file twice adds it twice.
    ''' </summary>
    Public Sub CargarDialogoArcchivoMultiple(ByRef controlInvocacion As ComboBox)

        If controlInvocacion.Text <> "" Then
            If Directory.Exists(Path.GetDirectoryName(controlInvocacion.Text)) = True Then
                ofdFileDialog.InitialDirectory = Path.GetDirectoryName(controlInvocacion.Text)
            End If
        End If

        If ofdFileDialog.ShowDialog(controlInvocacion) = DialogResult.OK Then
            ' FileNames holds every selection only when Multiselect is on; otherwise it holds the
            ' single chosen file.
            For Each archivodialogox In ofdFileDialog.FileNames
                If File.Exists(archivodialogox) = True Then
                    controlInvocacion.Items.Add(archivodialogox)
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' The input string is returned unchanged on cancel or when the chosen file is missing;
    ''' otherwise the chosen full path is returned, typed as Object because there is no As clause.
    ''' </summary>
    Public Function CargarDialogoArchivoRuta(directorioInvocacion As String)

        If directorioInvocacion <> "" Then
            If Directory.Exists(Path.GetDirectoryName(directorioInvocacion)) = True Then
                ofdFileDialog.InitialDirectory = Path.GetDirectoryName(directorioInvocacion)
            End If
        End If

        If ofdFileDialog.ShowDialog = DialogResult.OK Then
            If File.Exists(ofdFileDialog.FileName) = True Then
                directorioInvocacion = ofdFileDialog.FileName
            Else
                Mensaje = "Carpeta no existe"
            End If
        End If

        Return directorioInvocacion
    End Function

    Public Sub CambioSeleccion(multiseleccion As Boolean)
        ofdFileDialog.Multiselect = multiseleccion
    End Sub
End Class
