<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fImpresoraAutomatica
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fImpresoraAutomatica))
        Me.tbcMensajes = New System.Windows.Forms.TabControl()
        Me.tbpImpresoraAutomatica = New System.Windows.Forms.TabPage()
        Me.pbxImpresorasPanelControl = New System.Windows.Forms.PictureBox()
        Me.cbxImpresorasWindows = New System.Windows.Forms.ComboBox()
        Me.lblImpresoraWindows = New System.Windows.Forms.Label()
        Me.lblMensajeImpresora = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblMensajeError = New System.Windows.Forms.Label()
        Me.lblRutaUsuario = New System.Windows.Forms.Label()
        Me.lblImpresora = New System.Windows.Forms.Label()
        Me.Porcentaje = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.chkSeleccionar = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.tbcMensajes.SuspendLayout()
        Me.tbpImpresoraAutomatica.SuspendLayout()
        CType(Me.pbxImpresorasPanelControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbcMensajes
        '
        Me.tbcMensajes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbcMensajes.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tbcMensajes.Controls.Add(Me.tbpImpresoraAutomatica)
        Me.tbcMensajes.Location = New System.Drawing.Point(0, 0)
        Me.tbcMensajes.Margin = New System.Windows.Forms.Padding(0)
        Me.tbcMensajes.Name = "tbcMensajes"
        Me.tbcMensajes.SelectedIndex = 0
        Me.tbcMensajes.Size = New System.Drawing.Size(779, 389)
        Me.tbcMensajes.TabIndex = 23
        '
        'tbpImpresoraAutomatica
        '
        Me.tbpImpresoraAutomatica.Controls.Add(Me.pbxImpresorasPanelControl)
        Me.tbpImpresoraAutomatica.Controls.Add(Me.cbxImpresorasWindows)
        Me.tbpImpresoraAutomatica.Controls.Add(Me.lblImpresoraWindows)
        Me.tbpImpresoraAutomatica.Controls.Add(Me.lblMensajeImpresora)
        Me.tbpImpresoraAutomatica.Controls.Add(Me.Label8)
        Me.tbpImpresoraAutomatica.Controls.Add(Me.lblMensajeError)
        Me.tbpImpresoraAutomatica.Controls.Add(Me.lblRutaUsuario)
        Me.tbpImpresoraAutomatica.Controls.Add(Me.lblImpresora)
        Me.tbpImpresoraAutomatica.Location = New System.Drawing.Point(4, 25)
        Me.tbpImpresoraAutomatica.Name = "tbpImpresoraAutomatica"
        Me.tbpImpresoraAutomatica.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpImpresoraAutomatica.Size = New System.Drawing.Size(771, 360)
        Me.tbpImpresoraAutomatica.TabIndex = 8
        Me.tbpImpresoraAutomatica.Text = "Impresora Automatica"
        Me.tbpImpresoraAutomatica.UseVisualStyleBackColor = True
        '
        'pbxImpresorasPanelControl
        '
        Me.pbxImpresorasPanelControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbxImpresorasPanelControl.Image = CType(resources.GetObject("pbxImpresorasPanelControl.Image"), System.Drawing.Image)
        Me.pbxImpresorasPanelControl.Location = New System.Drawing.Point(436, 182)
        Me.pbxImpresorasPanelControl.Name = "pbxImpresorasPanelControl"
        Me.pbxImpresorasPanelControl.Size = New System.Drawing.Size(21, 21)
        Me.pbxImpresorasPanelControl.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxImpresorasPanelControl.TabIndex = 80
        Me.pbxImpresorasPanelControl.TabStop = False
        '
        'cbxImpresorasWindows
        '
        Me.cbxImpresorasWindows.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxImpresorasWindows.FormattingEnabled = True
        Me.cbxImpresorasWindows.Location = New System.Drawing.Point(13, 182)
        Me.cbxImpresorasWindows.Name = "cbxImpresorasWindows"
        Me.cbxImpresorasWindows.Size = New System.Drawing.Size(417, 21)
        Me.cbxImpresorasWindows.TabIndex = 78
        Me.cbxImpresorasWindows.Text = ""
        '
        'lblImpresoraWindows
        '
        Me.lblImpresoraWindows.AutoSize = True
        Me.lblImpresoraWindows.Location = New System.Drawing.Point(13, 167)
        Me.lblImpresoraWindows.Name = "lblImpresoraWindows"
        Me.lblImpresoraWindows.Size = New System.Drawing.Size(203, 13)
        Me.lblImpresoraWindows.TabIndex = 79
        Me.lblImpresoraWindows.Text = "Impresoras del Panel de Control Windows"
        '
        'lblMensajeImpresora
        '
        Me.lblMensajeImpresora.AutoSize = True
        Me.lblMensajeImpresora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMensajeImpresora.Location = New System.Drawing.Point(13, 137)
        Me.lblMensajeImpresora.Name = "lblMensajeImpresora"
        Me.lblMensajeImpresora.Size = New System.Drawing.Size(19, 13)
        Me.lblMensajeImpresora.TabIndex = 5
        Me.lblMensajeImpresora.Text = "..."
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(13, 11)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(113, 13)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Buscando Impresora..."
        '
        'lblMensajeError
        '
        Me.lblMensajeError.AutoSize = True
        Me.lblMensajeError.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMensajeError.Location = New System.Drawing.Point(7, 58)
        Me.lblMensajeError.Name = "lblMensajeError"
        Me.lblMensajeError.Size = New System.Drawing.Size(0, 13)
        Me.lblMensajeError.TabIndex = 2
        '
        'lblRutaUsuario
        '
        Me.lblRutaUsuario.AutoSize = True
        Me.lblRutaUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRutaUsuario.Location = New System.Drawing.Point(7, 35)
        Me.lblRutaUsuario.Name = "lblRutaUsuario"
        Me.lblRutaUsuario.Size = New System.Drawing.Size(10, 13)
        Me.lblRutaUsuario.TabIndex = 1
        Me.lblRutaUsuario.Text = ""
        '
        'lblImpresora
        '
        Me.lblImpresora.AutoSize = True
        Me.lblImpresora.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImpresora.Location = New System.Drawing.Point(7, 11)
        Me.lblImpresora.Name = "lblImpresora"
        Me.lblImpresora.Size = New System.Drawing.Size(0, 13)
        Me.lblImpresora.TabIndex = 0
        '
        'Porcentaje
        '
        Me.Porcentaje.HeaderText = "Column6"
        Me.Porcentaje.Name = "Porcentaje"
        '
        'Column5
        '
        Me.Column5.HeaderText = "Column5"
        Me.Column5.Name = "Column5"
        '
        'Column4
        '
        Me.Column4.HeaderText = "Column4"
        Me.Column4.Name = "Column4"
        '
        'Column3
        '
        Me.Column3.HeaderText = "Column3"
        Me.Column3.Name = "Column3"
        '
        'Column2
        '
        Me.Column2.HeaderText = "Column2"
        Me.Column2.Name = "Column2"
        '
        'Column1
        '
        Me.Column1.HeaderText = "Column1"
        Me.Column1.Name = "Column1"
        '
        'chkSeleccionar
        '
        Me.chkSeleccionar.FalseValue = "False"
        Me.chkSeleccionar.HeaderText = "Seleccionar"
        Me.chkSeleccionar.Name = "chkSeleccionar"
        Me.chkSeleccionar.TrueValue = "True"
        Me.chkSeleccionar.Width = 80
        '
        'fImpresoraAutomatica
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(778, 389)
        Me.Controls.Add(Me.tbcMensajes)
        Me.Name = "fImpresoraAutomatica"
        Me.Text = "Impresora Automatica"
        Me.tbcMensajes.ResumeLayout(False)
        Me.tbpImpresoraAutomatica.ResumeLayout(False)
        Me.tbpImpresoraAutomatica.PerformLayout()
        CType(Me.pbxImpresorasPanelControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbcMensajes As System.Windows.Forms.TabControl
    Friend WithEvents tbpImpresoraAutomatica As System.Windows.Forms.TabPage
    Friend WithEvents lblMensajeError As System.Windows.Forms.Label
    Friend WithEvents lblRutaUsuario As System.Windows.Forms.Label
    Friend WithEvents lblImpresora As System.Windows.Forms.Label
    Friend WithEvents Porcentaje As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chkSeleccionar As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents lblMensajeImpresora As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents pbxImpresorasPanelControl As System.Windows.Forms.PictureBox
    Friend WithEvents cbxImpresorasWindows As System.Windows.Forms.ComboBox
    Friend WithEvents lblImpresoraWindows As Label
End Class
