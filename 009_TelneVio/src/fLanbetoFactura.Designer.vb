<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fLanbetoFactura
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
        Me.dgvLanbeto = New System.Windows.Forms.DataGridView()
        Me.Column6 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.tbcMensajes = New System.Windows.Forms.TabControl()
        Me.tbpLanbeto = New System.Windows.Forms.TabPage()
        Me.cbxMes = New System.Windows.Forms.ComboBox()
        Me.lblSeleccionarMes = New System.Windows.Forms.Label()
        Me.cbxSeleccionarTodos = New System.Windows.Forms.CheckBox()
        Me.lblSeleccioneArchivo = New System.Windows.Forms.Label()
        Me.btnBuscarLanbeto = New System.Windows.Forms.Button()
        Me.btnBuscarArchivo = New System.Windows.Forms.Button()
        Me.lblNumeroMatricula = New System.Windows.Forms.Label()
        Me.txtBuscar = New System.Windows.Forms.TextBox()
        Me.txtRutaArchivo = New System.Windows.Forms.TextBox()
        CType(Me.dgvLanbeto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbcMensajes.SuspendLayout()
        Me.tbpLanbeto.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvLanbeto
        '
        Me.dgvLanbeto.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvLanbeto.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvLanbeto.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvLanbeto.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLanbeto.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column6})
        Me.dgvLanbeto.Location = New System.Drawing.Point(0, 107)
        Me.dgvLanbeto.Name = "dgvLanbeto"
        Me.dgvLanbeto.Size = New System.Drawing.Size(748, 346)
        Me.dgvLanbeto.TabIndex = 7
        '
        'Column6
        '
        Me.Column6.HeaderText = "Seleccionar"
        Me.Column6.Name = "Column6"
        '
        'tbcMensajes
        '
        Me.tbcMensajes.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tbcMensajes.Controls.Add(Me.tbpLanbeto)
        Me.tbcMensajes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcMensajes.Location = New System.Drawing.Point(0, 0)
        Me.tbcMensajes.Margin = New System.Windows.Forms.Padding(0)
        Me.tbcMensajes.Name = "tbcMensajes"
        Me.tbcMensajes.SelectedIndex = 0
        Me.tbcMensajes.Size = New System.Drawing.Size(759, 488)
        Me.tbcMensajes.TabIndex = 24
        '
        'tbpLanbeto
        '
        Me.tbpLanbeto.Controls.Add(Me.cbxMes)
        Me.tbpLanbeto.Controls.Add(Me.lblSeleccionarMes)
        Me.tbpLanbeto.Controls.Add(Me.cbxSeleccionarTodos)
        Me.tbpLanbeto.Controls.Add(Me.lblSeleccioneArchivo)
        Me.tbpLanbeto.Controls.Add(Me.btnBuscarLanbeto)
        Me.tbpLanbeto.Controls.Add(Me.dgvLanbeto)
        Me.tbpLanbeto.Controls.Add(Me.btnBuscarArchivo)
        Me.tbpLanbeto.Controls.Add(Me.lblNumeroMatricula)
        Me.tbpLanbeto.Controls.Add(Me.txtBuscar)
        Me.tbpLanbeto.Controls.Add(Me.txtRutaArchivo)
        Me.tbpLanbeto.Location = New System.Drawing.Point(4, 25)
        Me.tbpLanbeto.Name = "tbpLanbeto"
        Me.tbpLanbeto.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpLanbeto.Size = New System.Drawing.Size(751, 459)
        Me.tbpLanbeto.TabIndex = 13
        Me.tbpLanbeto.Text = "Lanbeto"
        Me.tbpLanbeto.UseVisualStyleBackColor = True
        '
        'cbxMes
        '
        Me.cbxMes.FormattingEnabled = True
        Me.cbxMes.Items.AddRange(New Object() {"ENERO", "FEBRERO", "MARZO", "ABRIL", "MAYO", "JUNIO", "JULIO", "AGOSTO", "SEPTIEMBRE", "OCTUBRE", "NOVIEMBRE", "DICIEMBRE"})
        Me.cbxMes.Location = New System.Drawing.Point(118, 12)
        Me.cbxMes.Name = "cbxMes"
        Me.cbxMes.Size = New System.Drawing.Size(207, 21)
        Me.cbxMes.TabIndex = 14
        '
        'lblSeleccionarMes
        '
        Me.lblSeleccionarMes.AutoSize = True
        Me.lblSeleccionarMes.Location = New System.Drawing.Point(3, 15)
        Me.lblSeleccionarMes.Name = "lblSeleccionarMes"
        Me.lblSeleccionarMes.Size = New System.Drawing.Size(83, 13)
        Me.lblSeleccionarMes.TabIndex = 13
        Me.lblSeleccionarMes.Text = "Seleccione Mes"
        '
        'cbxSeleccionarTodos
        '
        Me.cbxSeleccionarTodos.AutoSize = True
        Me.cbxSeleccionarTodos.Location = New System.Drawing.Point(6, 72)
        Me.cbxSeleccionarTodos.Name = "cbxSeleccionarTodos"
        Me.cbxSeleccionarTodos.Size = New System.Drawing.Size(115, 17)
        Me.cbxSeleccionarTodos.TabIndex = 12
        Me.cbxSeleccionarTodos.Text = "Seleccionar Todos"
        Me.cbxSeleccionarTodos.UseVisualStyleBackColor = True
        '
        'lblSeleccioneArchivo
        '
        Me.lblSeleccioneArchivo.AutoSize = True
        Me.lblSeleccioneArchivo.Location = New System.Drawing.Point(3, 43)
        Me.lblSeleccioneArchivo.Name = "lblSeleccioneArchivo"
        Me.lblSeleccioneArchivo.Size = New System.Drawing.Size(99, 13)
        Me.lblSeleccioneArchivo.TabIndex = 11
        Me.lblSeleccioneArchivo.Text = "Seleccione Archivo"
        '
        'btnBuscarLanbeto
        '
        Me.btnBuscarLanbeto.Location = New System.Drawing.Point(648, 43)
        Me.btnBuscarLanbeto.Name = "btnBuscarLanbeto"
        Me.btnBuscarLanbeto.Size = New System.Drawing.Size(72, 23)
        Me.btnBuscarLanbeto.TabIndex = 8
        Me.btnBuscarLanbeto.Text = "Buscar"
        Me.btnBuscarLanbeto.UseVisualStyleBackColor = True
        '
        'btnBuscarArchivo
        '
        Me.btnBuscarArchivo.Location = New System.Drawing.Point(331, 43)
        Me.btnBuscarArchivo.Name = "btnBuscarArchivo"
        Me.btnBuscarArchivo.Size = New System.Drawing.Size(58, 23)
        Me.btnBuscarArchivo.TabIndex = 4
        Me.btnBuscarArchivo.Text = "..."
        Me.btnBuscarArchivo.UseVisualStyleBackColor = True
        '
        'lblNumeroMatricula
        '
        Me.lblNumeroMatricula.AutoSize = True
        Me.lblNumeroMatricula.Location = New System.Drawing.Point(406, 43)
        Me.lblNumeroMatricula.Name = "lblNumeroMatricula"
        Me.lblNumeroMatricula.Size = New System.Drawing.Size(40, 13)
        Me.lblNumeroMatricula.TabIndex = 3
        Me.lblNumeroMatricula.Text = "Buscar"
        '
        'txtBuscar
        '
        Me.txtBuscar.Location = New System.Drawing.Point(452, 43)
        Me.txtBuscar.Name = "txtBuscar"
        Me.txtBuscar.Size = New System.Drawing.Size(167, 20)
        Me.txtBuscar.TabIndex = 2
        '
        'txtRutaArchivo
        '
        Me.txtRutaArchivo.Location = New System.Drawing.Point(118, 43)
        Me.txtRutaArchivo.Name = "txtRutaArchivo"
        Me.txtRutaArchivo.Size = New System.Drawing.Size(207, 20)
        Me.txtRutaArchivo.TabIndex = 1
        '
        'fLanbetoFactura
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(759, 488)
        Me.Controls.Add(Me.tbcMensajes)
        Me.Name = "fLanbetoFactura"
        Me.Text = "fLanbetoFactura"
        CType(Me.dgvLanbeto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbcMensajes.ResumeLayout(False)
        Me.tbpLanbeto.ResumeLayout(False)
        Me.tbpLanbeto.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvLanbeto As System.Windows.Forms.DataGridView
    Friend WithEvents tbcMensajes As System.Windows.Forms.TabControl
    Friend WithEvents tbpLanbeto As System.Windows.Forms.TabPage
    Friend WithEvents cbxSeleccionarTodos As System.Windows.Forms.CheckBox
    Friend WithEvents lblSeleccioneArchivo As System.Windows.Forms.Label
    Friend WithEvents btnBuscarLanbeto As System.Windows.Forms.Button
    Friend WithEvents btnBuscarArchivo As System.Windows.Forms.Button
    Friend WithEvents lblNumeroMatricula As System.Windows.Forms.Label
    Friend WithEvents txtBuscar As System.Windows.Forms.TextBox
    Friend WithEvents txtRutaArchivo As System.Windows.Forms.TextBox
    Friend WithEvents cbxMes As System.Windows.Forms.ComboBox
    Friend WithEvents lblSeleccionarMes As System.Windows.Forms.Label
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
