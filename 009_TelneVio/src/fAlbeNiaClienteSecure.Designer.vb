<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fAlbeNiaClienteSecure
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblCodActivacion = New System.Windows.Forms.Label()
        Me.txtCodActivacion = New System.Windows.Forms.TextBox()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblCodActivacion
        '
        Me.lblCodActivacion.AutoSize = True
        Me.lblCodActivacion.Location = New System.Drawing.Point(20, 20)
        Me.lblCodActivacion.Name = "lblCodActivacion"
        Me.lblCodActivacion.Text = "Código de activación"
        '
        'txtCodActivacion
        '
        Me.txtCodActivacion.Location = New System.Drawing.Point(20, 40)
        Me.txtCodActivacion.Name = "txtCodActivacion"
        Me.txtCodActivacion.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtCodActivacion.Size = New System.Drawing.Size(220, 20)
        Me.txtCodActivacion.TabIndex = 0
        '
        'btnAceptar
        '
        Me.btnAceptar.Location = New System.Drawing.Point(20, 70)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(90, 23)
        Me.btnAceptar.TabIndex = 1
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'fAlbeNiaClienteSecure
        '
        Me.AcceptButton = Me.btnAceptar
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(265, 110)
        Me.Controls.Add(Me.lblCodActivacion)
        Me.Controls.Add(Me.txtCodActivacion)
        Me.Controls.Add(Me.btnAceptar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "fAlbeNiaClienteSecure"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Activación"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblCodActivacion As Label
    Friend WithEvents txtCodActivacion As TextBox
    Friend WithEvents btnAceptar As Button
End Class
