<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fBelriLioCheque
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
        Me.tbcMensajes = New System.Windows.Forms.TabControl()
        Me.tbpAlrorel = New System.Windows.Forms.TabPage()
        Me.lblCheque = New System.Windows.Forms.Label()
        Me.rbtnPaguesePrimerBSC = New System.Windows.Forms.RadioButton()
        Me.rbtnPaguesePrimerB = New System.Windows.Forms.RadioButton()
        Me.rbtnCruzado = New System.Windows.Forms.RadioButton()
        Me.btnNinguno = New System.Windows.Forms.RadioButton()
        Me.tbcMensajes.SuspendLayout()
        Me.tbpAlrorel.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbcMensajes
        '
        Me.tbcMensajes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tbcMensajes.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tbcMensajes.Controls.Add(Me.tbpAlrorel)
        Me.tbcMensajes.Location = New System.Drawing.Point(9, 9)
        Me.tbcMensajes.Margin = New System.Windows.Forms.Padding(0)
        Me.tbcMensajes.Name = "tbcMensajes"
        Me.tbcMensajes.SelectedIndex = 0
        Me.tbcMensajes.Size = New System.Drawing.Size(301, 324)
        Me.tbcMensajes.TabIndex = 26
        '
        'tbpAlrorel
        '
        Me.tbpAlrorel.BackColor = System.Drawing.SystemColors.Control
        Me.tbpAlrorel.Controls.Add(Me.btnNinguno)
        Me.tbpAlrorel.Controls.Add(Me.lblCheque)
        Me.tbpAlrorel.Controls.Add(Me.rbtnPaguesePrimerBSC)
        Me.tbpAlrorel.Controls.Add(Me.rbtnPaguesePrimerB)
        Me.tbpAlrorel.Controls.Add(Me.rbtnCruzado)
        Me.tbpAlrorel.Location = New System.Drawing.Point(4, 25)
        Me.tbpAlrorel.Name = "tbpAlrorel"
        Me.tbpAlrorel.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpAlrorel.Size = New System.Drawing.Size(293, 295)
        Me.tbpAlrorel.TabIndex = 0
        Me.tbpAlrorel.Text = "Opciones de Generación"
        '
        'lblCheque
        '
        Me.lblCheque.AutoSize = True
        Me.lblCheque.Location = New System.Drawing.Point(20, 27)
        Me.lblCheque.Name = "lblCheque"
        Me.lblCheque.Size = New System.Drawing.Size(68, 13)
        Me.lblCheque.TabIndex = 3
        Me.lblCheque.Text = "Tipo Cheque"
        '
        'rbtnPaguesePrimerBSC
        '
        Me.rbtnPaguesePrimerBSC.AutoSize = True
        Me.rbtnPaguesePrimerBSC.Location = New System.Drawing.Point(23, 161)
        Me.rbtnPaguesePrimerBSC.Margin = New System.Windows.Forms.Padding(2)
        Me.rbtnPaguesePrimerBSC.Name = "rbtnPaguesePrimerBSC"
        Me.rbtnPaguesePrimerBSC.Size = New System.Drawing.Size(217, 17)
        Me.rbtnPaguesePrimerBSC.TabIndex = 2
        Me.rbtnPaguesePrimerBSC.TabStop = True
        Me.rbtnPaguesePrimerBSC.Text = "Páguese al Primer Beneficiario Sin Cruce"
        Me.rbtnPaguesePrimerBSC.UseVisualStyleBackColor = True
        '
        'rbtnPaguesePrimerB
        '
        Me.rbtnPaguesePrimerB.AutoSize = True
        Me.rbtnPaguesePrimerB.Location = New System.Drawing.Point(23, 115)
        Me.rbtnPaguesePrimerB.Margin = New System.Windows.Forms.Padding(2)
        Me.rbtnPaguesePrimerB.Name = "rbtnPaguesePrimerB"
        Me.rbtnPaguesePrimerB.Size = New System.Drawing.Size(168, 17)
        Me.rbtnPaguesePrimerB.TabIndex = 1
        Me.rbtnPaguesePrimerB.TabStop = True
        Me.rbtnPaguesePrimerB.Text = "Páguese al Primer Beneficiario"
        Me.rbtnPaguesePrimerB.UseVisualStyleBackColor = True
        '
        'rbtnCruzado
        '
        Me.rbtnCruzado.AutoSize = True
        Me.rbtnCruzado.Location = New System.Drawing.Point(23, 73)
        Me.rbtnCruzado.Margin = New System.Windows.Forms.Padding(2)
        Me.rbtnCruzado.Name = "rbtnCruzado"
        Me.rbtnCruzado.Size = New System.Drawing.Size(64, 17)
        Me.rbtnCruzado.TabIndex = 0
        Me.rbtnCruzado.TabStop = True
        Me.rbtnCruzado.Text = "Cruzado"
        Me.rbtnCruzado.UseVisualStyleBackColor = True
        '
        'btnNinguno
        '
        Me.btnNinguno.AutoSize = True
        Me.btnNinguno.Location = New System.Drawing.Point(23, 202)
        Me.btnNinguno.Margin = New System.Windows.Forms.Padding(2)
        Me.btnNinguno.Name = "btnNinguno"
        Me.btnNinguno.Size = New System.Drawing.Size(65, 17)
        Me.btnNinguno.TabIndex = 4
        Me.btnNinguno.TabStop = True
        Me.btnNinguno.Text = "Ninguno"
        Me.btnNinguno.UseVisualStyleBackColor = True
        '
        'fBelriLioCheque
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(319, 348)
        Me.Controls.Add(Me.tbcMensajes)
        Me.Name = "fBelriLioCheque"
        Me.Text = "fBelriLioCheque"
        Me.tbcMensajes.ResumeLayout(False)
        Me.tbpAlrorel.ResumeLayout(False)
        Me.tbpAlrorel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbcMensajes As System.Windows.Forms.TabControl
    Friend WithEvents tbpAlrorel As System.Windows.Forms.TabPage
    Friend WithEvents lblCheque As System.Windows.Forms.Label
    Friend WithEvents rbtnPaguesePrimerBSC As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnPaguesePrimerB As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnCruzado As System.Windows.Forms.RadioButton
    Friend WithEvents btnNinguno As System.Windows.Forms.RadioButton
End Class
