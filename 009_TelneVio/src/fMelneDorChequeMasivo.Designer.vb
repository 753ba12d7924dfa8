<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fMelneDorChequeMasivo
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
        Me.lblArchivo = New System.Windows.Forms.Label()
        Me.lblArchivoCheques = New System.Windows.Forms.Label()
        Me.lblFirma = New System.Windows.Forms.Label()
        Me.cbxFirma = New System.Windows.Forms.ComboBox()
        Me.lblBanco = New System.Windows.Forms.Label()
        Me.cbxBanco = New System.Windows.Forms.ComboBox()
        Me.lblRestriccion = New System.Windows.Forms.Label()
        Me.cbxRestriccion = New System.Windows.Forms.ComboBox()
        Me.lblSucursal = New System.Windows.Forms.Label()
        Me.cbxSucursal = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'lblArchivo
        '
        Me.lblArchivo.AutoSize = True
        Me.lblArchivo.Location = New System.Drawing.Point(25, 20)
        Me.lblArchivo.Name = "lblArchivo"
        Me.lblArchivo.Text = "Cheques"
        '
        'lblArchivoCheques
        '
        Me.lblArchivoCheques.AutoSize = True
        Me.lblArchivoCheques.Location = New System.Drawing.Point(110, 20)
        Me.lblArchivoCheques.Name = "lblArchivoCheques"
        '
        'lblFirma
        '
        Me.lblFirma.AutoSize = True
        Me.lblFirma.Location = New System.Drawing.Point(25, 50)
        Me.lblFirma.Name = "lblFirma"
        Me.lblFirma.Text = "Firma"
        '
        'cbxFirma
        '
        Me.cbxFirma.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxFirma.Location = New System.Drawing.Point(110, 47)
        Me.cbxFirma.Name = "cbxFirma"
        Me.cbxFirma.Size = New System.Drawing.Size(260, 21)
        Me.cbxFirma.TabIndex = 0
        '
        'lblBanco
        '
        Me.lblBanco.AutoSize = True
        Me.lblBanco.Location = New System.Drawing.Point(25, 80)
        Me.lblBanco.Name = "lblBanco"
        Me.lblBanco.Text = "Banco"
        '
        'cbxBanco
        '
        Me.cbxBanco.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxBanco.Location = New System.Drawing.Point(110, 77)
        Me.cbxBanco.Name = "cbxBanco"
        Me.cbxBanco.Size = New System.Drawing.Size(260, 21)
        Me.cbxBanco.TabIndex = 1
        '
        'lblRestriccion
        '
        Me.lblRestriccion.AutoSize = True
        Me.lblRestriccion.Location = New System.Drawing.Point(25, 110)
        Me.lblRestriccion.Name = "lblRestriccion"
        Me.lblRestriccion.Text = "Restricción"
        '
        'cbxRestriccion
        '
        Me.cbxRestriccion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxRestriccion.Location = New System.Drawing.Point(110, 107)
        Me.cbxRestriccion.Name = "cbxRestriccion"
        Me.cbxRestriccion.Size = New System.Drawing.Size(260, 21)
        Me.cbxRestriccion.TabIndex = 2
        '
        'lblSucursal
        '
        Me.lblSucursal.AutoSize = True
        Me.lblSucursal.Location = New System.Drawing.Point(25, 140)
        Me.lblSucursal.Name = "lblSucursal"
        Me.lblSucursal.Text = "Sucursal"
        '
        'cbxSucursal
        '
        Me.cbxSucursal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxSucursal.Location = New System.Drawing.Point(110, 137)
        Me.cbxSucursal.Name = "cbxSucursal"
        Me.cbxSucursal.Size = New System.Drawing.Size(260, 21)
        Me.cbxSucursal.TabIndex = 3
        '
        'fMelneDorChequeMasivo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(778, 389)
        Me.Controls.Add(Me.lblArchivo)
        Me.Controls.Add(Me.lblArchivoCheques)
        Me.Controls.Add(Me.lblFirma)
        Me.Controls.Add(Me.cbxFirma)
        Me.Controls.Add(Me.lblBanco)
        Me.Controls.Add(Me.cbxBanco)
        Me.Controls.Add(Me.lblRestriccion)
        Me.Controls.Add(Me.cbxRestriccion)
        Me.Controls.Add(Me.lblSucursal)
        Me.Controls.Add(Me.cbxSucursal)
        Me.Name = "fMelneDorChequeMasivo"
        Me.Text = "fMelneDorChequeMasivo"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblArchivo As Label
    Friend WithEvents lblArchivoCheques As Label
    Friend WithEvents lblFirma As Label
    Friend WithEvents cbxFirma As ComboBox
    Friend WithEvents lblBanco As Label
    Friend WithEvents cbxBanco As ComboBox
    Friend WithEvents lblRestriccion As Label
    Friend WithEvents cbxRestriccion As ComboBox
    Friend WithEvents lblSucursal As Label
    Friend WithEvents cbxSucursal As ComboBox
End Class
