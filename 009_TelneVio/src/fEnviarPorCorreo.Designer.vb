<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fEnviarPorCorreo
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tbcMensajes = New System.Windows.Forms.TabControl()
        Me.tbpNoEnviarCorreos = New System.Windows.Forms.TabPage()
        Me.lblArchivosSeleccionados = New System.Windows.Forms.Label()
        Me.lblDirectoriodeLectura = New System.Windows.Forms.Label()
        Me.txtDirectorioDeLectura = New System.Windows.Forms.TextBox()
        Me.btnDirectorioDeLectura = New System.Windows.Forms.Button()
        Me.ofdFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.tbcMensajes.SuspendLayout()
        Me.tbpNoEnviarCorreos.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbcMensajes
        '
        Me.tbcMensajes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tbcMensajes.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tbcMensajes.Controls.Add(Me.tbpNoEnviarCorreos)
        Me.tbcMensajes.Location = New System.Drawing.Point(0, 0)
        Me.tbcMensajes.Margin = New System.Windows.Forms.Padding(0)
        Me.tbcMensajes.Name = "tbcMensajes"
        Me.tbcMensajes.SelectedIndex = 0
        Me.tbcMensajes.Size = New System.Drawing.Size(1557, 748)
        Me.tbcMensajes.TabIndex = 23
        '
        'tbpNoEnviarCorreos
        '
        Me.tbpNoEnviarCorreos.Controls.Add(Me.lblArchivosSeleccionados)
        Me.tbpNoEnviarCorreos.Controls.Add(Me.lblDirectoriodeLectura)
        Me.tbpNoEnviarCorreos.Controls.Add(Me.txtDirectorioDeLectura)
        Me.tbpNoEnviarCorreos.Controls.Add(Me.btnDirectorioDeLectura)
        Me.tbpNoEnviarCorreos.Location = New System.Drawing.Point(4, 37)
        Me.tbpNoEnviarCorreos.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.tbpNoEnviarCorreos.Name = "tbpNoEnviarCorreos"
        Me.tbpNoEnviarCorreos.Padding = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.tbpNoEnviarCorreos.Size = New System.Drawing.Size(1549, 707)
        Me.tbpNoEnviarCorreos.TabIndex = 9
        Me.tbpNoEnviarCorreos.Text = "Enviar Por Correo"
        Me.tbpNoEnviarCorreos.UseVisualStyleBackColor = True
        '
        'lblArchivosSeleccionados
        '
        Me.lblArchivosSeleccionados.AutoSize = True
        Me.lblArchivosSeleccionados.Location = New System.Drawing.Point(16, 196)
        Me.lblArchivosSeleccionados.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblArchivosSeleccionados.Name = "lblArchivosSeleccionados"
        Me.lblArchivosSeleccionados.Size = New System.Drawing.Size(0, 25)
        Me.lblArchivosSeleccionados.TabIndex = 34
        '
        'lblDirectoriodeLectura
        '
        Me.lblDirectoriodeLectura.AutoSize = True
        Me.lblDirectoriodeLectura.Location = New System.Drawing.Point(16, 42)
        Me.lblDirectoriodeLectura.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblDirectoriodeLectura.Name = "lblDirectoriodeLectura"
        Me.lblDirectoriodeLectura.Size = New System.Drawing.Size(212, 25)
        Me.lblDirectoriodeLectura.TabIndex = 31
        Me.lblDirectoriodeLectura.Text = "Directorio de Lectura"
        '
        'txtDirectorioDeLectura
        '
        Me.txtDirectorioDeLectura.Location = New System.Drawing.Point(16, 75)
        Me.txtDirectorioDeLectura.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.txtDirectorioDeLectura.Name = "txtDirectorioDeLectura"
        Me.txtDirectorioDeLectura.Size = New System.Drawing.Size(1385, 31)
        Me.txtDirectorioDeLectura.TabIndex = 32
        '
        'btnDirectorioDeLectura
        '
        Me.btnDirectorioDeLectura.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDirectorioDeLectura.Location = New System.Drawing.Point(200, 128)
        Me.btnDirectorioDeLectura.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.btnDirectorioDeLectura.Name = "btnDirectorioDeLectura"
        Me.btnDirectorioDeLectura.Size = New System.Drawing.Size(112, 44)
        Me.btnDirectorioDeLectura.TabIndex = 33
        Me.btnDirectorioDeLectura.Text = "..."
        Me.btnDirectorioDeLectura.UseVisualStyleBackColor = True
        '
        'ofdFileDialog
        '
        Me.ofdFileDialog.FileName = "OpenFileDialog1"
        '
        'fEnviarPorCorreo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1556, 748)
        Me.Controls.Add(Me.tbcMensajes)
        Me.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.Name = "fEnviarPorCorreo"
        Me.Text = "Enviar Por Correo"
        Me.tbcMensajes.ResumeLayout(False)
        Me.tbpNoEnviarCorreos.ResumeLayout(False)
        Me.tbpNoEnviarCorreos.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbcMensajes As System.Windows.Forms.TabControl
    Friend WithEvents tbpNoEnviarCorreos As System.Windows.Forms.TabPage
    Friend WithEvents lblArchivosSeleccionados As System.Windows.Forms.Label
    Friend WithEvents lblDirectoriodeLectura As System.Windows.Forms.Label
    Friend WithEvents txtDirectorioDeLectura As System.Windows.Forms.TextBox
    Friend WithEvents btnDirectorioDeLectura As System.Windows.Forms.Button
    Friend WithEvents ofdFileDialog As System.Windows.Forms.OpenFileDialog
End Class
