<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class fPrincipal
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fPrincipal))
        Me.pnlFormularios = New System.Windows.Forms.Panel()
        Me.ListViewLargeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStripContainer = New System.Windows.Forms.ToolStripContainer()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.tssVersion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tssSeparador = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tssMensajeError = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SplitContainer = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.tspCancelar = New System.Windows.Forms.ToolStripButton()
        Me.tspAceptar = New System.Windows.Forms.ToolStripButton()
        Me.TreeNodeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ListViewSmallImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStripContainer.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer.ContentPanel.SuspendLayout()
        Me.ToolStripContainer.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer.Panel2.SuspendLayout()
        Me.SplitContainer.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFormularios
        '
        Me.pnlFormularios.BackColor = System.Drawing.SystemColors.ControlLight
        Me.pnlFormularios.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFormularios.Location = New System.Drawing.Point(0, 0)
        Me.pnlFormularios.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlFormularios.Name = "pnlFormularios"
        Me.pnlFormularios.Size = New System.Drawing.Size(1806, 941)
        Me.pnlFormularios.TabIndex = 26
        '
        'ListViewLargeImageList
        '
        Me.ListViewLargeImageList.ImageStream = CType(resources.GetObject("ListViewLargeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ListViewLargeImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ListViewLargeImageList.Images.SetKeyName(0, "Graph1")
        Me.ListViewLargeImageList.Images.SetKeyName(1, "Graph2")
        Me.ListViewLargeImageList.Images.SetKeyName(2, "Graph3")
        '
        'ToolStripContainer
        '
        '
        'ToolStripContainer.BottomToolStripPanel
        '
        Me.ToolStripContainer.BottomToolStripPanel.Controls.Add(Me.StatusStrip)
        '
        'ToolStripContainer.ContentPanel
        '
        Me.ToolStripContainer.ContentPanel.Controls.Add(Me.SplitContainer)
        Me.ToolStripContainer.ContentPanel.Margin = New System.Windows.Forms.Padding(6)
        Me.ToolStripContainer.ContentPanel.Size = New System.Drawing.Size(1839, 941)
        Me.ToolStripContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer.Margin = New System.Windows.Forms.Padding(6)
        Me.ToolStripContainer.Name = "ToolStripContainer"
        Me.ToolStripContainer.Size = New System.Drawing.Size(1839, 1017)
        Me.ToolStripContainer.TabIndex = 27
        Me.ToolStripContainer.Text = "ToolStripContainer1"
        '
        'ToolStripContainer.TopToolStripPanel
        '
        Me.ToolStripContainer.TopToolStripPanel.Controls.Add(Me.ToolStrip)
        '
        'StatusStrip
        '
        Me.StatusStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssVersion, Me.tssSeparador, Me.tssMensajeError})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 0)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(1839, 37)
        Me.StatusStrip.TabIndex = 6
        Me.StatusStrip.Text = "StatusStrip"
        '
        'tssVersion
        '
        Me.tssVersion.Name = "tssVersion"
        Me.tssVersion.Size = New System.Drawing.Size(62, 32)
        Me.tssVersion.Text = "NRA"
        '
        'tssSeparador
        '
        Me.tssSeparador.Name = "tssSeparador"
        Me.tssSeparador.Size = New System.Drawing.Size(35, 32)
        Me.tssSeparador.Text = " | "
        '
        'tssMensajeError
        '
        Me.tssMensajeError.Name = "tssMensajeError"
        Me.tssMensajeError.Size = New System.Drawing.Size(0, 32)
        '
        'SplitContainer
        '
        Me.SplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer.Margin = New System.Windows.Forms.Padding(6)
        Me.SplitContainer.Name = "SplitContainer"
        '
        'SplitContainer.Panel2
        '
        Me.SplitContainer.Panel2.Controls.Add(Me.pnlFormularios)
        Me.SplitContainer.Size = New System.Drawing.Size(1839, 941)
        Me.SplitContainer.SplitterDistance = 25
        Me.SplitContainer.SplitterWidth = 8
        Me.SplitContainer.TabIndex = 0
        Me.SplitContainer.Text = "SplitContainer1"
        '
        'ToolStrip
        '
        Me.ToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tspCancelar, Me.tspAceptar})
        Me.ToolStrip.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(363, 39)
        Me.ToolStrip.TabIndex = 0
        Me.ToolStrip.Text = "ToolStrip1"
        '
        'tspCancelar
        '
        Me.tspCancelar.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.tspCancelar.Image = CType(resources.GetObject("tspCancelar.Image"), System.Drawing.Image)
        Me.tspCancelar.ImageTransparentColor = System.Drawing.Color.Black
        Me.tspCancelar.Name = "tspCancelar"
        Me.tspCancelar.Size = New System.Drawing.Size(149, 36)
        Me.tspCancelar.Text = "Cancelar"
        Me.tspCancelar.ToolTipText = "Cancelar"
        '
        'tspAceptar
        '
        Me.tspAceptar.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.tspAceptar.Image = CType(resources.GetObject("tspAceptar.Image"), System.Drawing.Image)
        Me.tspAceptar.ImageTransparentColor = System.Drawing.Color.Black
        Me.tspAceptar.Name = "tspAceptar"
        Me.tspAceptar.Size = New System.Drawing.Size(140, 36)
        Me.tspAceptar.Text = "Aceptar"
        Me.tspAceptar.ToolTipText = "Aceptar"
        '
        'TreeNodeImageList
        '
        Me.TreeNodeImageList.ImageStream = CType(resources.GetObject("TreeNodeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TreeNodeImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.TreeNodeImageList.Images.SetKeyName(0, "ClosedFolder")
        Me.TreeNodeImageList.Images.SetKeyName(1, "OpenFolder")
        '
        'ListViewSmallImageList
        '
        Me.ListViewSmallImageList.ImageStream = CType(resources.GetObject("ListViewSmallImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ListViewSmallImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ListViewSmallImageList.Images.SetKeyName(0, "Graph1")
        Me.ListViewSmallImageList.Images.SetKeyName(1, "Graph2")
        Me.ListViewSmallImageList.Images.SetKeyName(2, "Graph3")
        '
        'fPrincipal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1839, 1017)
        Me.Controls.Add(Me.ToolStripContainer)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(6)
        Me.Name = "fPrincipal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AlbeNiaAdaptador"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStripContainer.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer.ResumeLayout(False)
        Me.ToolStripContainer.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.SplitContainer.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer.ResumeLayout(False)
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlFormularios As Panel
    Friend WithEvents ListViewLargeImageList As ImageList
    Friend WithEvents ToolTip As ToolTip
    Friend WithEvents ToolStripContainer As ToolStripContainer
    Friend WithEvents StatusStrip As StatusStrip
    Friend WithEvents tssVersion As ToolStripStatusLabel
    Friend WithEvents SplitContainer As SplitContainer
    Friend WithEvents TreeNodeImageList As ImageList
    Friend WithEvents ToolStrip As ToolStrip
    Friend WithEvents tspCancelar As ToolStripButton
    Friend WithEvents ListViewSmallImageList As ImageList
    Friend WithEvents tssSeparador As ToolStripStatusLabel
    Friend WithEvents tssMensajeError As ToolStripStatusLabel
    Friend WithEvents tspAceptar As ToolStripButton
End Class
