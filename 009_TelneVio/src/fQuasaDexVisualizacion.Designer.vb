<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fQuasaDexVisualizacion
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
        Me.cbxFiltro = New System.Windows.Forms.ComboBox()
        Me.lblFiltro = New System.Windows.Forms.Label()
        Me.lblFechaFinal = New System.Windows.Forms.Label()
        Me.dtpFechaFinal = New System.Windows.Forms.DateTimePicker()
        Me.lblFechaInicial = New System.Windows.Forms.Label()
        Me.dtpFechaInicial = New System.Windows.Forms.DateTimePicker()
        Me.btnGenerarReporte = New System.Windows.Forms.Button()
        Me.lblNumeroBuscar = New System.Windows.Forms.Label()
        Me.txtBuscar = New System.Windows.Forms.TextBox()
        Me.tbcPrincipal = New System.Windows.Forms.TabControl()
        Me.tbImportadoraLogistica = New System.Windows.Forms.TabPage()
        Me.dgvImportadoraLogistica = New System.Windows.Forms.DataGridView()
        Me.tbImportadoraDespachos = New System.Windows.Forms.TabPage()
        Me.dgvImportadoraDespachos = New System.Windows.Forms.DataGridView()
        Me.lblMensajes = New System.Windows.Forms.Label()
        Me.tbcMensajes.SuspendLayout()
        Me.tbpRalmeVio.SuspendLayout()
        Me.tbcPrincipal.SuspendLayout()
        Me.tbImportadoraLogistica.SuspendLayout()
        CType(Me.dgvImportadoraLogistica, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbImportadoraDespachos.SuspendLayout()
        CType(Me.dgvImportadoraDespachos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbcMensajes
        '
        Me.tbcMensajes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tbcMensajes.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tbcMensajes.Controls.Add(Me.tbpRalmeVio)
        Me.tbcMensajes.Location = New System.Drawing.Point(9, 9)
        Me.tbcMensajes.Margin = New System.Windows.Forms.Padding(0)
        Me.tbcMensajes.Name = "tbcMensajes"
        Me.tbcMensajes.SelectedIndex = 0
        Me.tbcMensajes.Size = New System.Drawing.Size(1015, 637)
        Me.tbcMensajes.TabIndex = 27
        '
        'tbpRalmeVio
        '
        Me.tbpRalmeVio.Controls.Add(Me.cbxFiltro)
        Me.tbpRalmeVio.Controls.Add(Me.lblFiltro)
        Me.tbpRalmeVio.Controls.Add(Me.lblFechaFinal)
        Me.tbpRalmeVio.Controls.Add(Me.dtpFechaFinal)
        Me.tbpRalmeVio.Controls.Add(Me.lblFechaInicial)
        Me.tbpRalmeVio.Controls.Add(Me.dtpFechaInicial)
        Me.tbpRalmeVio.Controls.Add(Me.btnGenerarReporte)
        Me.tbpRalmeVio.Controls.Add(Me.lblNumeroBuscar)
        Me.tbpRalmeVio.Controls.Add(Me.txtBuscar)
        Me.tbpRalmeVio.Controls.Add(Me.tbcPrincipal)
        Me.tbpRalmeVio.Location = New System.Drawing.Point(4, 25)
        Me.tbpRalmeVio.Name = "tbpRalmeVio"
        Me.tbpRalmeVio.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpRalmeVio.Size = New System.Drawing.Size(1007, 608)
        Me.tbpRalmeVio.TabIndex = 14
        Me.tbpRalmeVio.Text = "Comercial Andina"
        Me.tbpRalmeVio.UseVisualStyleBackColor = True
        '
        'cbxFiltro
        '
        Me.cbxFiltro.FormattingEnabled = True
        Me.cbxFiltro.Location = New System.Drawing.Point(86, 31)
        Me.cbxFiltro.Name = "cbxFiltro"
        Me.cbxFiltro.Size = New System.Drawing.Size(121, 21)
        Me.cbxFiltro.TabIndex = 49
        '
        'lblFiltro
        '
        Me.lblFiltro.AutoSize = True
        Me.lblFiltro.Location = New System.Drawing.Point(47, 31)
        Me.lblFiltro.Name = "lblFiltro"
        Me.lblFiltro.Size = New System.Drawing.Size(32, 13)
        Me.lblFiltro.TabIndex = 48
        Me.lblFiltro.Text = "Filtro:"
        '
        'lblFechaFinal
        '
        Me.lblFechaFinal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFechaFinal.AutoSize = True
        Me.lblFechaFinal.ForeColor = System.Drawing.Color.Black
        Me.lblFechaFinal.Location = New System.Drawing.Point(585, 41)
        Me.lblFechaFinal.Name = "lblFechaFinal"
        Me.lblFechaFinal.Size = New System.Drawing.Size(62, 13)
        Me.lblFechaFinal.TabIndex = 47
        Me.lblFechaFinal.Text = "Fecha Final"
        '
        'dtpFechaFinal
        '
        Me.dtpFechaFinal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpFechaFinal.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFechaFinal.Location = New System.Drawing.Point(653, 41)
        Me.dtpFechaFinal.Name = "dtpFechaFinal"
        Me.dtpFechaFinal.Size = New System.Drawing.Size(170, 20)
        Me.dtpFechaFinal.TabIndex = 46
        '
        'lblFechaInicial
        '
        Me.lblFechaInicial.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFechaInicial.AutoSize = True
        Me.lblFechaInicial.ForeColor = System.Drawing.Color.Black
        Me.lblFechaInicial.Location = New System.Drawing.Point(580, 15)
        Me.lblFechaInicial.Name = "lblFechaInicial"
        Me.lblFechaInicial.Size = New System.Drawing.Size(67, 13)
        Me.lblFechaInicial.TabIndex = 45
        Me.lblFechaInicial.Text = "Fecha Inicial"
        '
        'dtpFechaInicial
        '
        Me.dtpFechaInicial.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpFechaInicial.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFechaInicial.Location = New System.Drawing.Point(653, 9)
        Me.dtpFechaInicial.Name = "dtpFechaInicial"
        Me.dtpFechaInicial.Size = New System.Drawing.Size(170, 20)
        Me.dtpFechaInicial.TabIndex = 44
        '
        'btnGenerarReporte
        '
        Me.btnGenerarReporte.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGenerarReporte.Location = New System.Drawing.Point(829, 9)
        Me.btnGenerarReporte.Name = "btnGenerarReporte"
        Me.btnGenerarReporte.Size = New System.Drawing.Size(138, 23)
        Me.btnGenerarReporte.TabIndex = 32
        Me.btnGenerarReporte.Text = "Actualizar"
        Me.btnGenerarReporte.UseVisualStyleBackColor = True
        '
        'lblNumeroBuscar
        '
        Me.lblNumeroBuscar.AutoSize = True
        Me.lblNumeroBuscar.Location = New System.Drawing.Point(36, 9)
        Me.lblNumeroBuscar.Name = "lblNumeroBuscar"
        Me.lblNumeroBuscar.Size = New System.Drawing.Size(43, 13)
        Me.lblNumeroBuscar.TabIndex = 29
        Me.lblNumeroBuscar.Text = "Buscar:"
        '
        'txtBuscar
        '
        Me.txtBuscar.Location = New System.Drawing.Point(86, 6)
        Me.txtBuscar.Name = "txtBuscar"
        Me.txtBuscar.Size = New System.Drawing.Size(124, 20)
        Me.txtBuscar.TabIndex = 28
        '
        'tbcPrincipal
        '
        Me.tbcPrincipal.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbcPrincipal.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tbcPrincipal.Controls.Add(Me.tbImportadoraLogistica)
        Me.tbcPrincipal.Controls.Add(Me.tbImportadoraDespachos)
        Me.tbcPrincipal.Location = New System.Drawing.Point(3, 57)
        Me.tbcPrincipal.Margin = New System.Windows.Forms.Padding(0)
        Me.tbcPrincipal.Name = "tbcPrincipal"
        Me.tbcPrincipal.SelectedIndex = 0
        Me.tbcPrincipal.Size = New System.Drawing.Size(970, 551)
        Me.tbcPrincipal.TabIndex = 27
        '
        'tbImportadoraLogistica
        '
        Me.tbImportadoraLogistica.Controls.Add(Me.dgvImportadoraLogistica)
        Me.tbImportadoraLogistica.Location = New System.Drawing.Point(4, 25)
        Me.tbImportadoraLogistica.Name = "tbImportadoraLogistica"
        Me.tbImportadoraLogistica.Padding = New System.Windows.Forms.Padding(3)
        Me.tbImportadoraLogistica.Size = New System.Drawing.Size(962, 522)
        Me.tbImportadoraLogistica.TabIndex = 14
        Me.tbImportadoraLogistica.Text = "Importadora Logistica"
        Me.tbImportadoraLogistica.UseVisualStyleBackColor = True
        '
        'dgvImportadoraLogistica
        '
        Me.dgvImportadoraLogistica.AllowUserToAddRows = False
        Me.dgvImportadoraLogistica.AllowUserToDeleteRows = False
        Me.dgvImportadoraLogistica.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvImportadoraLogistica.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvImportadoraLogistica.Location = New System.Drawing.Point(3, 3)
        Me.dgvImportadoraLogistica.Name = "dgvImportadoraLogistica"
        Me.dgvImportadoraLogistica.ReadOnly = True
        Me.dgvImportadoraLogistica.Size = New System.Drawing.Size(956, 516)
        Me.dgvImportadoraLogistica.TabIndex = 1
        '
        'tbImportadoraDespachos
        '
        Me.tbImportadoraDespachos.Controls.Add(Me.dgvImportadoraDespachos)
        Me.tbImportadoraDespachos.Location = New System.Drawing.Point(4, 25)
        Me.tbImportadoraDespachos.Name = "tbImportadoraDespachos"
        Me.tbImportadoraDespachos.Padding = New System.Windows.Forms.Padding(3)
        Me.tbImportadoraDespachos.Size = New System.Drawing.Size(962, 522)
        Me.tbImportadoraDespachos.TabIndex = 15
        Me.tbImportadoraDespachos.Text = "Importadora Despachos"
        Me.tbImportadoraDespachos.UseVisualStyleBackColor = True
        '
        'dgvImportadoraDespachos
        '
        Me.dgvImportadoraDespachos.AllowUserToAddRows = False
        Me.dgvImportadoraDespachos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvImportadoraDespachos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvImportadoraDespachos.Location = New System.Drawing.Point(0, 0)
        Me.dgvImportadoraDespachos.Name = "dgvImportadoraDespachos"
        Me.dgvImportadoraDespachos.ReadOnly = True
        Me.dgvImportadoraDespachos.Size = New System.Drawing.Size(959, 519)
        Me.dgvImportadoraDespachos.TabIndex = 0
        '
        'lblMensajes
        '
        Me.lblMensajes.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblMensajes.AutoSize = True
        Me.lblMensajes.Location = New System.Drawing.Point(13, 650)
        Me.lblMensajes.Name = "lblMensajes"
        Me.lblMensajes.Size = New System.Drawing.Size(10, 13)
        Me.lblMensajes.TabIndex = 28
        Me.lblMensajes.Text = "."
        '
        'fQuasaDexVisualizacion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1033, 666)
        Me.Controls.Add(Me.lblMensajes)
        Me.Controls.Add(Me.tbcMensajes)
        Me.Name = "fQuasaDexVisualizacion"
        Me.Text = "fQuasaDexVisualizacion"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.tbcMensajes.ResumeLayout(False)
        Me.tbpRalmeVio.ResumeLayout(False)
        Me.tbpRalmeVio.PerformLayout()
        Me.tbcPrincipal.ResumeLayout(False)
        Me.tbImportadoraLogistica.ResumeLayout(False)
        CType(Me.dgvImportadoraLogistica, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbImportadoraDespachos.ResumeLayout(False)
        CType(Me.dgvImportadoraDespachos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tbcMensajes As System.Windows.Forms.TabControl
    Friend WithEvents tbpRalmeVio As System.Windows.Forms.TabPage
    Friend WithEvents lblFechaFinal As System.Windows.Forms.Label
    Friend WithEvents dtpFechaFinal As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblFechaInicial As System.Windows.Forms.Label
    Friend WithEvents dtpFechaInicial As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnGenerarReporte As System.Windows.Forms.Button
    Friend WithEvents lblNumeroBuscar As System.Windows.Forms.Label
    Friend WithEvents txtBuscar As System.Windows.Forms.TextBox
    Friend WithEvents tbcPrincipal As System.Windows.Forms.TabControl
    Friend WithEvents tbImportadoraLogistica As System.Windows.Forms.TabPage
    Friend WithEvents dgvImportadoraLogistica As System.Windows.Forms.DataGridView
    Friend WithEvents tbImportadoraDespachos As System.Windows.Forms.TabPage
    Friend WithEvents dgvImportadoraDespachos As System.Windows.Forms.DataGridView
    Friend WithEvents lblFiltro As System.Windows.Forms.Label
    Friend WithEvents cbxFiltro As System.Windows.Forms.ComboBox
    Friend WithEvents lblMensajes As System.Windows.Forms.Label
End Class
