<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fTelnevexFacturaVenezuela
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
        Me.tbcMensajes.Size = New System.Drawing.Size(779, 389)
        Me.tbcMensajes.TabIndex = 24
        '
        'tbpTelnevex
        '
        Me.tbpTelnevex.Controls.Add(Me.Panel1)
        Me.tbpTelnevex.Controls.Add(Me.TableLayoutPanel1)
        Me.tbpTelnevex.Location = New System.Drawing.Point(4, 25)
        Me.tbpTelnevex.Name = "tbpTelnevex"
        Me.tbpTelnevex.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpTelnevex.Size = New System.Drawing.Size(771, 360)
        Me.tbpTelnevex.TabIndex = 14
        Me.tbpTelnevex.Text = "Telnevex"
        Me.tbpTelnevex.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.cbxEmpresa)
        Me.Panel1.Controls.Add(Me.dgvTelnevex)
        Me.Panel1.Location = New System.Drawing.Point(3, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(379, 357)
        Me.Panel1.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(4, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(122, 13)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Seleccione Empresa"
        '
        'cbxEmpresa
        '
        Me.cbxEmpresa.FormattingEnabled = True
        Me.cbxEmpresa.Items.AddRange(New Object() {"TelnevexFactura", "TelnevexGarvitixFactura"})
        Me.cbxEmpresa.Location = New System.Drawing.Point(126, 11)
        Me.cbxEmpresa.Name = "cbxEmpresa"
        Me.cbxEmpresa.Size = New System.Drawing.Size(251, 21)
        Me.cbxEmpresa.TabIndex = 1
        '
        'dgvTelnevex
        '
        Me.dgvTelnevex.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvTelnevex.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvTelnevex.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTelnevex.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.txtFecha})
        Me.dgvTelnevex.Location = New System.Drawing.Point(0, 41)
        Me.dgvTelnevex.Name = "dgvTelnevex"
        Me.dgvTelnevex.Size = New System.Drawing.Size(376, 316)
        Me.dgvTelnevex.TabIndex = 0
        '
        'Column1
        '
        Me.Column1.HeaderText = ""
        Me.Column1.Name = "Column1"
        '
        'Column2
        '
        Me.Column2.HeaderText = ""
        Me.Column2.Name = "Column2"
        '
        'txtFecha
        '
        Me.txtFecha.HeaderText = ""
        Me.txtFecha.Name = "txtFecha"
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
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 360.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(771, 360)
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
        Me.Panel2.Location = New System.Drawing.Point(388, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(380, 353)
        Me.Panel2.TabIndex = 14
        '
        'btnAbrirPDF
        '
        Me.btnAbrirPDF.Location = New System.Drawing.Point(339, 34)
        Me.btnAbrirPDF.Name = "btnAbrirPDF"
        Me.btnAbrirPDF.Size = New System.Drawing.Size(41, 23)
        Me.btnAbrirPDF.TabIndex = 24
        Me.btnAbrirPDF.Text = "Abrir"
        Me.btnAbrirPDF.UseVisualStyleBackColor = True
        '
        'lblNombrePDF
        '
        Me.lblNombrePDF.AutoSize = True
        Me.lblNombrePDF.Location = New System.Drawing.Point(12, 38)
        Me.lblNombrePDF.Name = "lblNombrePDF"
        Me.lblNombrePDF.Size = New System.Drawing.Size(28, 13)
        Me.lblNombrePDF.TabIndex = 23
        Me.lblNombrePDF.Text = "PDF"
        '
        'txtRangoPDF
        '
        Me.txtRangoPDF.Location = New System.Drawing.Point(67, 34)
        Me.txtRangoPDF.Name = "txtRangoPDF"
        Me.txtRangoPDF.Size = New System.Drawing.Size(100, 20)
        Me.txtRangoPDF.TabIndex = 22
        '
        'btnDirectorio
        '
        Me.btnDirectorio.Location = New System.Drawing.Point(339, 5)
        Me.btnDirectorio.Name = "btnDirectorio"
        Me.btnDirectorio.Size = New System.Drawing.Size(39, 23)
        Me.btnDirectorio.TabIndex = 21
        Me.btnDirectorio.Text = "..."
        Me.btnDirectorio.UseVisualStyleBackColor = True
        '
        'lblDirectorio
        '
        Me.lblDirectorio.AutoSize = True
        Me.lblDirectorio.Location = New System.Drawing.Point(9, 11)
        Me.lblDirectorio.Name = "lblDirectorio"
        Me.lblDirectorio.Size = New System.Drawing.Size(52, 13)
        Me.lblDirectorio.TabIndex = 20
        Me.lblDirectorio.Text = "Directorio"
        '
        'txtDirectorio
        '
        Me.txtDirectorio.Location = New System.Drawing.Point(67, 7)
        Me.txtDirectorio.Name = "txtDirectorio"
        Me.txtDirectorio.Size = New System.Drawing.Size(269, 20)
        Me.txtDirectorio.TabIndex = 19
        '
        'txtInfo
        '
        Me.txtInfo.BackColor = System.Drawing.SystemColors.Info
        Me.txtInfo.ForeColor = System.Drawing.SystemColors.InfoText
        Me.txtInfo.Location = New System.Drawing.Point(6, 234)
        Me.txtInfo.Multiline = True
        Me.txtInfo.Name = "txtInfo"
        Me.txtInfo.Size = New System.Drawing.Size(372, 117)
        Me.txtInfo.TabIndex = 18
        Me.txtInfo.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 91)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(107, 13)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Seleccionar Archivos"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Impresora"
        '
        'cbxImpresora
        '
        Me.cbxImpresora.FormattingEnabled = True
        Me.cbxImpresora.Location = New System.Drawing.Point(67, 64)
        Me.cbxImpresora.Name = "cbxImpresora"
        Me.cbxImpresora.Size = New System.Drawing.Size(269, 21)
        Me.cbxImpresora.TabIndex = 15
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 14
        '
        'listbArchivos
        '
        Me.listbArchivos.FormattingEnabled = True
        Me.listbArchivos.Location = New System.Drawing.Point(7, 107)
        Me.listbArchivos.Name = "listbArchivos"
        Me.listbArchivos.Size = New System.Drawing.Size(329, 121)
        Me.listbArchivos.TabIndex = 12
        '
        'btnSeleccionar
        '
        Me.btnSeleccionar.Location = New System.Drawing.Point(339, 107)
        Me.btnSeleccionar.Name = "btnSeleccionar"
        Me.btnSeleccionar.Size = New System.Drawing.Size(39, 21)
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
        Me.lblgdDescripcion.Name = "lblgdDescripcion"
        '
        'lblgdTitulo
        '
        Me.lblgdTitulo.HeaderText = "Titulo"
        Me.lblgdTitulo.Name = "lblgdTitulo"
        '
        'fTelnevexFacturaVenezuela
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(778, 389)
        Me.Controls.Add(Me.tbcMensajes)
        Me.Name = "fTelnevexFacturaVenezuela"
        Me.Text = "fTelnevexFactura"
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
    Friend WithEvents tbcMensajes As System.Windows.Forms.TabControl
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents dgvTelnevex As System.Windows.Forms.DataGridView
    Friend WithEvents lblgdDescripcion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblgdTitulo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tbpTelnevex As System.Windows.Forms.TabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cbxImpresora As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtFecha As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtInfo As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents listbArchivos As System.Windows.Forms.ListBox
    Friend WithEvents btnSeleccionar As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cbxEmpresa As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnDirectorio As System.Windows.Forms.Button
    Friend WithEvents lblDirectorio As System.Windows.Forms.Label
    Friend WithEvents txtDirectorio As System.Windows.Forms.TextBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lblNombrePDF As System.Windows.Forms.Label
    Friend WithEvents txtRangoPDF As System.Windows.Forms.TextBox
    Friend WithEvents btnAbrirPDF As System.Windows.Forms.Button

End Class
