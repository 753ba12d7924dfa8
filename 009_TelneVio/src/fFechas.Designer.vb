<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fFechas
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.tbcMensajes = New System.Windows.Forms.TabControl()
        Me.tbpFechas = New System.Windows.Forms.TabPage()
        Me.cbxImpresion = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbxTipo = New System.Windows.Forms.ComboBox()
        Me.lblFechaInicial = New System.Windows.Forms.Label()
        Me.lblFechaFinal = New System.Windows.Forms.Label()
        Me.dtpFechaFinal = New System.Windows.Forms.DateTimePicker()
        Me.dtpFechaInicial = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbxMetodo = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tbcMensajes.SuspendLayout()
        Me.tbpFechas.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbcMensajes
        '
        Me.tbcMensajes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbcMensajes.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tbcMensajes.Controls.Add(Me.tbpFechas)
        Me.tbcMensajes.Location = New System.Drawing.Point(0, 0)
        Me.tbcMensajes.Margin = New System.Windows.Forms.Padding(0)
        Me.tbcMensajes.Name = "tbcMensajes"
        Me.tbcMensajes.SelectedIndex = 0
        Me.tbcMensajes.Size = New System.Drawing.Size(779, 389)
        Me.tbcMensajes.TabIndex = 23
        '
        'tbpFechas
        '
        Me.tbpFechas.BackColor = System.Drawing.SystemColors.Control
        Me.tbpFechas.Controls.Add(Me.cbxMetodo)
        Me.tbpFechas.Controls.Add(Me.Label3)
        Me.tbpFechas.Controls.Add(Me.cbxImpresion)
        Me.tbpFechas.Controls.Add(Me.Label1)
        Me.tbpFechas.Controls.Add(Me.cbxTipo)
        Me.tbpFechas.Controls.Add(Me.lblFechaInicial)
        Me.tbpFechas.Controls.Add(Me.lblFechaFinal)
        Me.tbpFechas.Controls.Add(Me.dtpFechaFinal)
        Me.tbpFechas.Controls.Add(Me.dtpFechaInicial)
        Me.tbpFechas.Controls.Add(Me.Label2)
        Me.tbpFechas.Location = New System.Drawing.Point(4, 25)
        Me.tbpFechas.Name = "tbpFechas"
        Me.tbpFechas.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.tbpFechas.Size = New System.Drawing.Size(771, 360)
        Me.tbpFechas.TabIndex = 2
        Me.tbpFechas.Text = "Fechas"
        '
        'cbxImpresion
        '
        Me.cbxImpresion.FormattingEnabled = True
        Me.cbxImpresion.Items.AddRange(New Object() {"Impresion", "PDF"})
        Me.cbxImpresion.Location = New System.Drawing.Point(13, 177)
        Me.cbxImpresion.Name = "cbxImpresion"
        Me.cbxImpresion.Size = New System.Drawing.Size(280, 21)
        Me.cbxImpresion.TabIndex = 27
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 159)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 13)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "Impresion o PDF"
        '
        'cbxTipo
        '
        Me.cbxTipo.FormattingEnabled = True
        Me.cbxTipo.Items.AddRange(New Object() {"", "Factura y Certificado", "Factura", "Certificado"})
        Me.cbxTipo.Location = New System.Drawing.Point(13, 127)
        Me.cbxTipo.Name = "cbxTipo"
        Me.cbxTipo.Size = New System.Drawing.Size(280, 21)
        Me.cbxTipo.TabIndex = 25
        '
        'lblFechaInicial
        '
        Me.lblFechaInicial.AutoSize = True
        Me.lblFechaInicial.Location = New System.Drawing.Point(13, 16)
        Me.lblFechaInicial.Name = "lblFechaInicial"
        Me.lblFechaInicial.Size = New System.Drawing.Size(67, 13)
        Me.lblFechaInicial.TabIndex = 24
        Me.lblFechaInicial.Text = "Fecha Inicial"
        '
        'lblFechaFinal
        '
        Me.lblFechaFinal.AutoSize = True
        Me.lblFechaFinal.Location = New System.Drawing.Point(13, 64)
        Me.lblFechaFinal.Name = "lblFechaFinal"
        Me.lblFechaFinal.Size = New System.Drawing.Size(62, 13)
        Me.lblFechaFinal.TabIndex = 23
        Me.lblFechaFinal.Text = "Fecha Final"
        '
        'dtpFechaFinal
        '
        Me.dtpFechaFinal.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFechaFinal.Location = New System.Drawing.Point(13, 80)
        Me.dtpFechaFinal.Name = "dtpFechaFinal"
        Me.dtpFechaFinal.Size = New System.Drawing.Size(283, 20)
        Me.dtpFechaFinal.TabIndex = 22
        '
        'dtpFechaInicial
        '
        Me.dtpFechaInicial.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFechaInicial.Location = New System.Drawing.Point(13, 33)
        Me.dtpFechaInicial.Name = "dtpFechaInicial"
        Me.dtpFechaInicial.Size = New System.Drawing.Size(283, 20)
        Me.dtpFechaInicial.TabIndex = 21
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 111)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(91, 13)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Tipo de Impresion"
        '
        'cbxMetodo
        '
        Me.cbxMetodo.FormattingEnabled = True
        Me.cbxMetodo.Items.AddRange(New Object() {"M1", "M2", "M3", "M4", "M5", "M6"})
        Me.cbxMetodo.Location = New System.Drawing.Point(13, 228)
        Me.cbxMetodo.Name = "cbxMetodo"
        Me.cbxMetodo.Size = New System.Drawing.Size(280, 21)
        Me.cbxMetodo.TabIndex = 29
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 210)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 13)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "Método"
        '
        'fFechas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(778, 389)
        Me.Controls.Add(Me.tbcMensajes)
        Me.Name = "fFechas"
        Me.Text = "Fechas"
        Me.tbcMensajes.ResumeLayout(False)
        Me.tbpFechas.ResumeLayout(False)
        Me.tbpFechas.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tbcMensajes As System.Windows.Forms.TabControl
    Friend WithEvents tbpFechas As System.Windows.Forms.TabPage
    Friend WithEvents cbxTipo As System.Windows.Forms.ComboBox
    Friend WithEvents lblFechaInicial As System.Windows.Forms.Label
    Friend WithEvents lblFechaFinal As System.Windows.Forms.Label
    Friend WithEvents dtpFechaFinal As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpFechaInicial As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbxImpresion As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbxMetodo As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
