<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class fAlbeNiaCliente
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fAlbeNiaCliente))
        Me.btnBrowsePSProg = New System.Windows.Forms.Button()
        Me.txtPSProg = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnBrowseDataFiles = New System.Windows.Forms.Button()
        Me.btnGenPDF = New System.Windows.Forms.Button()
        Me.btnPrintPS = New System.Windows.Forms.Button()
        Me.btnRegisterPrinter = New System.Windows.Forms.Button()
        Me.llblAlbenia = New System.Windows.Forms.LinkLabel()
        Me.btnLimpiarPS = New System.Windows.Forms.Button()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.btnLimpiarDatos = New System.Windows.Forms.Button()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.cbxDatos = New System.Windows.Forms.ComboBox()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnBrowsePSProg
        '
        Me.btnBrowsePSProg.BackColor = System.Drawing.SystemColors.Control
        Me.btnBrowsePSProg.Location = New System.Drawing.Point(1137, 69)
        Me.btnBrowsePSProg.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnBrowsePSProg.Name = "btnBrowsePSProg"
        Me.btnBrowsePSProg.Size = New System.Drawing.Size(129, 35)
        Me.btnBrowsePSProg.TabIndex = 0
        Me.btnBrowsePSProg.Text = "Examinar..."
        Me.btnBrowsePSProg.UseVisualStyleBackColor = False
        '
        'txtPSProg
        '
        Me.txtPSProg.BackColor = System.Drawing.SystemColors.Control
        Me.txtPSProg.Location = New System.Drawing.Point(80, 74)
        Me.txtPSProg.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtPSProg.Name = "txtPSProg"
        Me.txtPSProg.Size = New System.Drawing.Size(979, 26)
        Me.txtPSProg.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(80, 45)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(263, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Programa de Control AlbeNia (*.ps):"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(80, 118)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(171, 20)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Archivo de Datos(*.txt):"
        '
        'btnBrowseDataFiles
        '
        Me.btnBrowseDataFiles.BackColor = System.Drawing.SystemColors.Control
        Me.btnBrowseDataFiles.Location = New System.Drawing.Point(1137, 148)
        Me.btnBrowseDataFiles.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnBrowseDataFiles.Name = "btnBrowseDataFiles"
        Me.btnBrowseDataFiles.Size = New System.Drawing.Size(129, 35)
        Me.btnBrowseDataFiles.TabIndex = 3
        Me.btnBrowseDataFiles.Text = "Examinar..."
        Me.btnBrowseDataFiles.UseVisualStyleBackColor = False
        '
        'btnGenPDF
        '
        Me.btnGenPDF.BackColor = System.Drawing.Color.LavenderBlush
        Me.btnGenPDF.Location = New System.Drawing.Point(80, 212)
        Me.btnGenPDF.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnGenPDF.Name = "btnGenPDF"
        Me.btnGenPDF.Size = New System.Drawing.Size(183, 66)
        Me.btnGenPDF.TabIndex = 5
        Me.btnGenPDF.Text = "Generar PDF"
        Me.btnGenPDF.UseVisualStyleBackColor = False
        '
        'btnPrintPS
        '
        Me.btnPrintPS.BackColor = System.Drawing.Color.LightCyan
        Me.btnPrintPS.Location = New System.Drawing.Point(80, 305)
        Me.btnPrintPS.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnPrintPS.Name = "btnPrintPS"
        Me.btnPrintPS.Size = New System.Drawing.Size(183, 66)
        Me.btnPrintPS.TabIndex = 6
        Me.btnPrintPS.Text = "Imprimir Documento"
        Me.btnPrintPS.UseVisualStyleBackColor = False
        '
        'btnRegisterPrinter
        '
        Me.btnRegisterPrinter.BackColor = System.Drawing.Color.Lavender
        Me.btnRegisterPrinter.Location = New System.Drawing.Point(80, 397)
        Me.btnRegisterPrinter.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnRegisterPrinter.Name = "btnRegisterPrinter"
        Me.btnRegisterPrinter.Size = New System.Drawing.Size(183, 66)
        Me.btnRegisterPrinter.TabIndex = 7
        Me.btnRegisterPrinter.Text = "Registrar Impresora"
        Me.btnRegisterPrinter.UseVisualStyleBackColor = False
        '
        'llblAlbenia
        '
        Me.llblAlbenia.AutoSize = True
        Me.llblAlbenia.LinkVisited = True
        Me.llblAlbenia.Location = New System.Drawing.Point(1110, 445)
        Me.llblAlbenia.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.llblAlbenia.Name = "llblAlbenia"
        Me.llblAlbenia.Size = New System.Drawing.Size(130, 20)
        Me.llblAlbenia.TabIndex = 13
        Me.llblAlbenia.TabStop = True
        Me.llblAlbenia.Text = "www.albenia.example"
        '
        'btnLimpiarPS
        '
        Me.btnLimpiarPS.BackColor = System.Drawing.SystemColors.Control
        Me.btnLimpiarPS.Image = CType(resources.GetObject("btnLimpiarPS.Image"), System.Drawing.Image)
        Me.btnLimpiarPS.Location = New System.Drawing.Point(1070, 74)
        Me.btnLimpiarPS.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnLimpiarPS.Name = "btnLimpiarPS"
        Me.btnLimpiarPS.Size = New System.Drawing.Size(40, 35)
        Me.btnLimpiarPS.TabIndex = 16
        Me.btnLimpiarPS.UseVisualStyleBackColor = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(991, 335)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(252, 87)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 14
        Me.PictureBox2.TabStop = False
        '
        'btnLimpiarDatos
        '
        Me.btnLimpiarDatos.BackColor = System.Drawing.SystemColors.Control
        Me.btnLimpiarDatos.Image = CType(resources.GetObject("btnLimpiarDatos.Image"), System.Drawing.Image)
        Me.btnLimpiarDatos.Location = New System.Drawing.Point(1070, 149)
        Me.btnLimpiarDatos.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnLimpiarDatos.Name = "btnLimpiarDatos"
        Me.btnLimpiarDatos.Size = New System.Drawing.Size(40, 35)
        Me.btnLimpiarDatos.TabIndex = 17
        Me.btnLimpiarDatos.UseVisualStyleBackColor = False
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Location = New System.Drawing.Point(730, 443)
        Me.lblVersion.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(67, 20)
        Me.lblVersion.TabIndex = 18
        Me.lblVersion.Text = "Version:"
        '
        'cbxDatos
        '
        Me.cbxDatos.BackColor = System.Drawing.SystemColors.Control
        Me.cbxDatos.FormattingEnabled = True
        Me.cbxDatos.Location = New System.Drawing.Point(80, 151)
        Me.cbxDatos.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cbxDatos.Name = "cbxDatos"
        Me.cbxDatos.Size = New System.Drawing.Size(979, 28)
        Me.cbxDatos.TabIndex = 19
        '
        'fAlbeNiaCliente
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(1284, 485)
        Me.Controls.Add(Me.cbxDatos)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.btnLimpiarDatos)
        Me.Controls.Add(Me.btnLimpiarPS)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.llblAlbenia)
        Me.Controls.Add(Me.btnRegisterPrinter)
        Me.Controls.Add(Me.btnPrintPS)
        Me.Controls.Add(Me.btnGenPDF)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnBrowseDataFiles)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtPSProg)
        Me.Controls.Add(Me.btnBrowsePSProg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.Name = "fAlbeNiaCliente"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AlbeNiaCliente"
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnBrowsePSProg As Button
    Friend WithEvents txtPSProg As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents btnBrowseDataFiles As Button
    Friend WithEvents btnGenPDF As Button
    Friend WithEvents btnPrintPS As Button
    Friend WithEvents btnRegisterPrinter As Button
    Friend WithEvents llblAlbenia As LinkLabel
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents btnLimpiarPS As Button
    Friend WithEvents btnLimpiarDatos As Button
    Friend WithEvents lblVersion As Label
    Friend WithEvents cbxDatos As ComboBox
End Class
