<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fImpresionDocumentos
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tbcMensajes = New System.Windows.Forms.TabControl()
        Me.tbpTelnevex = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbxEmpresa = New System.Windows.Forms.ComboBox()
        Me.dgvTelnevex = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtFecha = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnAbrirPDF = New System.Windows.Forms.Button()
        Me.lblNombrePDF = New System.Windows.Forms.Label()
        Me.txtRangoPDF = New System.Windows.Forms.TextBox()
        Me.btnDirectorio = New System.Windows.Forms.Button()
        Me.lblDirectorio = New System.Windows.Forms.Label()
        Me.txtDirectorio = New System.Windows.Forms.TextBox()
        Me.txtInfo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbxImpresora = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.listbArchivos = New System.Windows.Forms.ListBox()
        Me.btnSeleccionar = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.lblgdDescripcion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblgdTitulo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.tbcMensajes.SuspendLayout()
        Me.tbpTelnevex.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.dgvTelnevex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbcMensajes
        '
        Me.tbcMensajes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbcMensajes.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tbcMensajes.Controls.Add(Me.tbpTelnevex)
        Me.tbcMensajes.Location = New System.Drawing.Point(0, 0)
        Me.tbcMensajes.Margin = New System.Windows.Forms.Padding(0)
        Me.tbcMensajes.Name = "tbcMensajes"
        Me.tbcMensajes.SelectedIndex = 0
        Me.tbcMensajes.Size = New System.Drawing.Size(1039, 479)
        Me.tbcMensajes.TabIndex = 24
        '
        'tbpTelnevex
        '
        Me.tbpTelnevex.Controls.Add(Me.Panel1)
        Me.tbpTelnevex.Controls.Add(Me.TableLayoutPanel1)
        Me.tbpTelnevex.Location = New System.Drawing.Point(4, 28)
        Me.tbpTelnevex.Margin = New System.Windows.Forms.Padding(4)
        Me.tbpTelnevex.Name = "tbpTelnevex"
        Me.tbpTelnevex.Padding = New System.Windows.Forms.Padding(4)
        Me.tbpTelnevex.Size = New System.Drawing.Size(1031, 447)
        Me.tbpTelnevex.TabIndex = 14
        Me.tbpTelnevex.Text = "Impresión de Documentos"
        Me.tbpTelnevex.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.cbxEmpresa)
        Me.Panel1.Controls.Add(Me.dgvTelnevex)
        Me.Panel1.Location = New System.Drawing.Point(4, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(505, 439)
        Me.Panel1.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(5, 16)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(151, 16)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Seleccione Empresa"
        '
        'cbxEmpresa
        '
        Me.cbxEmpresa.FormattingEnabled = True
        Me.cbxEmpresa.Items.AddRange(New Object() {"TelnevexFactura", "TelnevexLanmetiaFactura"})
        Me.cbxEmpresa.Location = New System.Drawing.Point(168, 14)
        Me.cbxEmpresa.Margin = New System.Windows.Forms.Padding(4)
        Me.cbxEmpresa.Name = "cbxEmpresa"
        Me.cbxEmpresa.Size = New System.Drawing.Size(333, 24)
        Me.cbxEmpresa.TabIndex = 1
        '
        'dgvTelnevex
        '
        Me.dgvTelnevex.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvTelnevex.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvTelnevex.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTelnevex.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.txtFecha})
        Me.dgvTelnevex.Location = New System.Drawing.Point(0, 50)
        Me.dgvTelnevex.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvTelnevex.Name = "dgvTelnevex"
        Me.dgvTelnevex.RowHeadersWidth = 51
        Me.dgvTelnevex.Size = New System.Drawing.Size(501, 389)
        Me.dgvTelnevex.TabIndex = 0
        '
        'Column1
        '
        Me.Column1.HeaderText = ""
        Me.Column1.MinimumWidth = 6
        Me.Column1.Name = "Column1"
        Me.Column1.Width = 125
        '
        'Column2
        '
        Me.Column2.HeaderText = ""
        Me.Column2.MinimumWidth = 6
        Me.Column2.Name = "Column2"
        Me.Column2.Width = 125
        '
        'txtFecha
        '
        Me.txtFecha.HeaderText = ""
        Me.txtFecha.MinimumWidth = 6
        Me.txtFecha.Name = "txtFecha"
        Me.txtFecha.Width = 125
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 443.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1028, 443)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnAbrirPDF)
        Me.Panel2.Controls.Add(Me.lblNombrePDF)
        Me.Panel2.Controls.Add(Me.txtRangoPDF)
        Me.Panel2.Controls.Add(Me.btnDirectorio)
        Me.Panel2.Controls.Add(Me.lblDirectorio)
        Me.Panel2.Controls.Add(Me.txtDirectorio)
        Me.Panel2.Controls.Add(Me.txtInfo)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.cbxImpresora)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.listbArchivos)
        Me.Panel2.Controls.Add(Me.btnSeleccionar)
        Me.Panel2.Location = New System.Drawing.Point(518, 4)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(506, 434)
        Me.Panel2.TabIndex = 14
        '
        'btnAbrirPDF
        '
        Me.btnAbrirPDF.Location = New System.Drawing.Point(452, 42)
        Me.btnAbrirPDF.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAbrirPDF.Name = "btnAbrirPDF"
        Me.btnAbrirPDF.Size = New System.Drawing.Size(55, 28)
        Me.btnAbrirPDF.TabIndex = 24
        Me.btnAbrirPDF.Text = "Abrir"
        Me.btnAbrirPDF.UseVisualStyleBackColor = True
        '
        'lblNombrePDF
        '
        Me.lblNombrePDF.AutoSize = True
        Me.lblNombrePDF.Location = New System.Drawing.Point(16, 47)
        Me.lblNombrePDF.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNombrePDF.Name = "lblNombrePDF"
        Me.lblNombrePDF.Size = New System.Drawing.Size(34, 16)
        Me.lblNombrePDF.TabIndex = 23
        Me.lblNombrePDF.Text = "PDF"
        '
        'txtRangoPDF
        '
        Me.txtRangoPDF.Location = New System.Drawing.Point(89, 42)
        Me.txtRangoPDF.Margin = New System.Windows.Forms.Padding(4)
        Me.txtRangoPDF.Name = "txtRangoPDF"
        Me.txtRangoPDF.Size = New System.Drawing.Size(132, 22)
        Me.txtRangoPDF.TabIndex = 22
        '
        'btnDirectorio
        '
        Me.btnDirectorio.Location = New System.Drawing.Point(452, 6)
        Me.btnDirectorio.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDirectorio.Name = "btnDirectorio"
        Me.btnDirectorio.Size = New System.Drawing.Size(52, 28)
        Me.btnDirectorio.TabIndex = 21
        Me.btnDirectorio.Text = "..."
        Me.btnDirectorio.UseVisualStyleBackColor = True
        '
        'lblDirectorio
        '
        Me.lblDirectorio.AutoSize = True
        Me.lblDirectorio.Location = New System.Drawing.Point(12, 14)
        Me.lblDirectorio.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDirectorio.Name = "lblDirectorio"
        Me.lblDirectorio.Size = New System.Drawing.Size(65, 16)
        Me.lblDirectorio.TabIndex = 20
        Me.lblDirectorio.Text = "Directorio"
        '
        'txtDirectorio
        '
        Me.txtDirectorio.Location = New System.Drawing.Point(89, 9)
        Me.txtDirectorio.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDirectorio.Name = "txtDirectorio"
        Me.txtDirectorio.Size = New System.Drawing.Size(357, 22)
        Me.txtDirectorio.TabIndex = 19
        '
        'txtInfo
        '
        Me.txtInfo.BackColor = System.Drawing.SystemColors.Info
        Me.txtInfo.ForeColor = System.Drawing.SystemColors.InfoText
        Me.txtInfo.Location = New System.Drawing.Point(8, 288)
        Me.txtInfo.Margin = New System.Windows.Forms.Padding(4)
        Me.txtInfo.Multiline = True
        Me.txtInfo.Name = "txtInfo"
        Me.txtInfo.Size = New System.Drawing.Size(495, 143)
        Me.txtInfo.TabIndex = 18
        Me.txtInfo.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(4, 112)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(134, 16)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Seleccionar Archivos"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 82)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 16)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Impresora"
        '
        'cbxImpresora
        '
        Me.cbxImpresora.FormattingEnabled = True
        Me.cbxImpresora.Location = New System.Drawing.Point(89, 79)
        Me.cbxImpresora.Margin = New System.Windows.Forms.Padding(4)
        Me.cbxImpresora.Name = "cbxImpresora"
        Me.cbxImpresora.Size = New System.Drawing.Size(357, 24)
        Me.cbxImpresora.TabIndex = 15
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 12)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 16)
        Me.Label1.TabIndex = 14
        '
        'listbArchivos
        '
        Me.listbArchivos.FormattingEnabled = True
        Me.listbArchivos.ItemHeight = 16
        Me.listbArchivos.Location = New System.Drawing.Point(9, 132)
        Me.listbArchivos.Margin = New System.Windows.Forms.Padding(4)
        Me.listbArchivos.Name = "listbArchivos"
        Me.listbArchivos.Size = New System.Drawing.Size(437, 148)
        Me.listbArchivos.TabIndex = 12
        '
        'btnSeleccionar
        '
        Me.btnSeleccionar.Location = New System.Drawing.Point(452, 132)
        Me.btnSeleccionar.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSeleccionar.Name = "btnSeleccionar"
        Me.btnSeleccionar.Size = New System.Drawing.Size(52, 26)
        Me.btnSeleccionar.TabIndex = 13
        Me.btnSeleccionar.Text = "..."
        Me.btnSeleccionar.UseVisualStyleBackColor = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Multiselect = True
        '
        'lblgdDescripcion
        '
        Me.lblgdDescripcion.HeaderText = "Descripcion"
        Me.lblgdDescripcion.MinimumWidth = 6
        Me.lblgdDescripcion.Name = "lblgdDescripcion"
        Me.lblgdDescripcion.Width = 125
        '
        'lblgdTitulo
        '
        Me.lblgdTitulo.HeaderText = "Titulo"
        Me.lblgdTitulo.MinimumWidth = 6
        Me.lblgdTitulo.Name = "lblgdTitulo"
        Me.lblgdTitulo.Width = 125
        '
        'fImpresionDocumentos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1037, 479)
        Me.Controls.Add(Me.tbcMensajes)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "fImpresionDocumentos"
        Me.Text = "Impresion de Documentos"
        Me.tbcMensajes.ResumeLayout(False)
        Me.tbpTelnevex.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.dgvTelnevex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tbcMensajes As TabControl
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents dgvTelnevex As DataGridView
    Friend WithEvents lblgdDescripcion As DataGridViewTextBoxColumn
    Friend WithEvents lblgdTitulo As DataGridViewTextBoxColumn
    Friend WithEvents tbpTelnevex As TabPage
    Friend WithEvents Panel2 As Panel
    Friend WithEvents cbxImpresora As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents txtFecha As DataGridViewTextBoxColumn
    Friend WithEvents txtInfo As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents listbArchivos As ListBox
    Friend WithEvents btnSeleccionar As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents cbxEmpresa As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents btnDirectorio As Button
    Friend WithEvents lblDirectorio As Label
    Friend WithEvents txtDirectorio As TextBox
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents lblNombrePDF As Label
    Friend WithEvents txtRangoPDF As TextBox
    Friend WithEvents btnAbrirPDF As Button
End Class
