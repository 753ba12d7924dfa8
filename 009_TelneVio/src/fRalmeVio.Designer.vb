<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fRalmeVio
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
        Me.tbpRalmeVio = New System.Windows.Forms.TabPage()
        Me.txtCedula = New System.Windows.Forms.TextBox()
        Me.txtPlaca = New System.Windows.Forms.TextBox()
        Me.txtPeso = New System.Windows.Forms.TextBox()
        Me.txtNombre = New System.Windows.Forms.TextBox()
        Me.lblPlaca = New System.Windows.Forms.Label()
        Me.lblPeso = New System.Windows.Forms.Label()
        Me.lblCedula = New System.Windows.Forms.Label()
        Me.lblNombre = New System.Windows.Forms.Label()
        Me.btnGenerarArchivo = New System.Windows.Forms.Button()
        Me.tbcMensajes.SuspendLayout()
        Me.tbpRalmeVio.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbcMensajes
        '
        Me.tbcMensajes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbcMensajes.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tbcMensajes.Controls.Add(Me.tbpRalmeVio)
        Me.tbcMensajes.Location = New System.Drawing.Point(9, 9)
        Me.tbcMensajes.Margin = New System.Windows.Forms.Padding(0)
        Me.tbcMensajes.Name = "tbcMensajes"
        Me.tbcMensajes.SelectedIndex = 0
        Me.tbcMensajes.Size = New System.Drawing.Size(746, 387)
        Me.tbcMensajes.TabIndex = 25
        '
        'tbpRalmeVio
        '
        Me.tbpRalmeVio.Controls.Add(Me.btnGenerarArchivo)
        Me.tbpRalmeVio.Controls.Add(Me.txtCedula)
        Me.tbpRalmeVio.Controls.Add(Me.txtPlaca)
        Me.tbpRalmeVio.Controls.Add(Me.txtPeso)
        Me.tbpRalmeVio.Controls.Add(Me.txtNombre)
        Me.tbpRalmeVio.Controls.Add(Me.lblPlaca)
        Me.tbpRalmeVio.Controls.Add(Me.lblPeso)
        Me.tbpRalmeVio.Controls.Add(Me.lblCedula)
        Me.tbpRalmeVio.Controls.Add(Me.lblNombre)
        Me.tbpRalmeVio.Location = New System.Drawing.Point(4, 25)
        Me.tbpRalmeVio.Name = "tbpRalmeVio"
        Me.tbpRalmeVio.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpRalmeVio.Size = New System.Drawing.Size(738, 358)
        Me.tbpRalmeVio.TabIndex = 14
        Me.tbpRalmeVio.Text = "RalmeVio"
        Me.tbpRalmeVio.UseVisualStyleBackColor = True
        '
        'txtCedula
        '
        Me.txtCedula.Location = New System.Drawing.Point(75, 57)
        Me.txtCedula.Name = "txtCedula"
        Me.txtCedula.Size = New System.Drawing.Size(195, 20)
        Me.txtCedula.TabIndex = 9
        '
        'txtPlaca
        '
        Me.txtPlaca.Location = New System.Drawing.Point(75, 83)
        Me.txtPlaca.Name = "txtPlaca"
        Me.txtPlaca.Size = New System.Drawing.Size(121, 20)
        Me.txtPlaca.TabIndex = 8
        '
        'txtPeso
        '
        Me.txtPeso.Location = New System.Drawing.Point(75, 109)
        Me.txtPeso.Name = "txtPeso"
        Me.txtPeso.Size = New System.Drawing.Size(63, 20)
        Me.txtPeso.TabIndex = 7
        '
        'txtNombre
        '
        Me.txtNombre.Location = New System.Drawing.Point(75, 31)
        Me.txtNombre.Name = "txtNombre"
        Me.txtNombre.Size = New System.Drawing.Size(195, 20)
        Me.txtNombre.TabIndex = 5
        '
        'lblPlaca
        '
        Me.lblPlaca.AutoSize = True
        Me.lblPlaca.Location = New System.Drawing.Point(25, 83)
        Me.lblPlaca.Name = "lblPlaca"
        Me.lblPlaca.Size = New System.Drawing.Size(34, 13)
        Me.lblPlaca.TabIndex = 3
        Me.lblPlaca.Text = "Placa"
        '
        'lblPeso
        '
        Me.lblPeso.AutoSize = True
        Me.lblPeso.Location = New System.Drawing.Point(28, 112)
        Me.lblPeso.Name = "lblPeso"
        Me.lblPeso.Size = New System.Drawing.Size(31, 13)
        Me.lblPeso.TabIndex = 2
        Me.lblPeso.Text = "Peso"
        '
        'lblCedula
        '
        Me.lblCedula.AutoSize = True
        Me.lblCedula.Location = New System.Drawing.Point(25, 60)
        Me.lblCedula.Name = "lblCedula"
        Me.lblCedula.Size = New System.Drawing.Size(40, 13)
        Me.lblCedula.TabIndex = 1
        Me.lblCedula.Text = "Cédula"
        '
        'lblNombre
        '
        Me.lblNombre.AutoSize = True
        Me.lblNombre.Location = New System.Drawing.Point(25, 31)
        Me.lblNombre.Name = "lblNombre"
        Me.lblNombre.Size = New System.Drawing.Size(44, 13)
        Me.lblNombre.TabIndex = 0
        Me.lblNombre.Text = "Nombre"
        '
        'btnGenerarArchivo
        '
        Me.btnGenerarArchivo.Location = New System.Drawing.Point(75, 149)
        Me.btnGenerarArchivo.Name = "btnGenerarArchivo"
        Me.btnGenerarArchivo.Size = New System.Drawing.Size(75, 23)
        Me.btnGenerarArchivo.TabIndex = 10
        Me.btnGenerarArchivo.Text = "Generar Archivo"
        Me.btnGenerarArchivo.UseVisualStyleBackColor = True
        '
        'fRalmeVio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(778, 389)
        Me.Controls.Add(Me.tbcMensajes)
        Me.Name = "fRalmeVio"
        Me.Text = "fRalmeVio"
        Me.tbcMensajes.ResumeLayout(False)
        Me.tbpRalmeVio.ResumeLayout(False)
        Me.tbpRalmeVio.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tbcMensajes As TabControl
    Friend WithEvents tbpRalmeVio As TabPage
    Friend WithEvents txtCedula As TextBox
    Friend WithEvents txtPlaca As TextBox
    Friend WithEvents txtPeso As TextBox
    Friend WithEvents txtNombre As TextBox
    Friend WithEvents lblPlaca As Label
    Friend WithEvents lblPeso As Label
    Friend WithEvents lblCedula As Label
    Friend WithEvents lblNombre As Label
    Friend WithEvents btnGenerarArchivo As Button
End Class
