<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fBuscarPDF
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
        Me.PanelUnicoArchivo = New System.Windows.Forms.Panel()
        Me.labelBusqueda = New System.Windows.Forms.Label()
        Me.buscarArchivo = New System.Windows.Forms.Button()
        Me.nombreABuscar = New System.Windows.Forms.TextBox()
        Me.nombreArchivo = New System.Windows.Forms.Label()
        Me.PanelCarpeta = New System.Windows.Forms.Panel()
        Me.labelCarpetaBase = New System.Windows.Forms.Label()
        Me.directorioBusqueda = New System.Windows.Forms.Label()
        Me.activarSeleccion = New System.Windows.Forms.Button()
        Me.carpetaBusqueda = New System.Windows.Forms.TextBox()
        Me.PanelConcatenar = New System.Windows.Forms.Panel()
        Me.labelBusquedaRango = New System.Windows.Forms.Label()
        Me.buscarRangos = New System.Windows.Forms.Button()
        Me.RangoFin = New System.Windows.Forms.Label()
        Me.RangoIncio = New System.Windows.Forms.Label()
        Me.RangoFinal = New System.Windows.Forms.TextBox()
        Me.RangoInicial = New System.Windows.Forms.TextBox()
        Me.seleccionarCarpeta = New System.Windows.Forms.FolderBrowserDialog()
        Me.PanelUnicoArchivo.SuspendLayout()
        Me.PanelCarpeta.SuspendLayout()
        Me.PanelConcatenar.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelUnicoArchivo
        '
        Me.PanelUnicoArchivo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelUnicoArchivo.Controls.Add(Me.labelBusqueda)
        Me.PanelUnicoArchivo.Controls.Add(Me.buscarArchivo)
        Me.PanelUnicoArchivo.Controls.Add(Me.nombreABuscar)
        Me.PanelUnicoArchivo.Controls.Add(Me.nombreArchivo)
        Me.PanelUnicoArchivo.Location = New System.Drawing.Point(159, 150)
        Me.PanelUnicoArchivo.Name = "PanelUnicoArchivo"
        Me.PanelUnicoArchivo.Size = New System.Drawing.Size(318, 181)
        Me.PanelUnicoArchivo.TabIndex = 0
        '
        'labelBusqueda
        '
        Me.labelBusqueda.AutoSize = True
        Me.labelBusqueda.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelBusqueda.Location = New System.Drawing.Point(21, 15)
        Me.labelBusqueda.Name = "labelBusqueda"
        Me.labelBusqueda.Size = New System.Drawing.Size(138, 20)
        Me.labelBusqueda.TabIndex = 3
        Me.labelBusqueda.Text = "Busqueda unica"
        '
        'buscarArchivo
        '
        Me.buscarArchivo.Location = New System.Drawing.Point(205, 60)
        Me.buscarArchivo.Name = "buscarArchivo"
        Me.buscarArchivo.Size = New System.Drawing.Size(75, 23)
        Me.buscarArchivo.TabIndex = 2
        Me.buscarArchivo.Text = "Abrir"
        Me.buscarArchivo.UseVisualStyleBackColor = True
        '
        'nombreABuscar
        '
        Me.nombreABuscar.Location = New System.Drawing.Point(25, 63)
        Me.nombreABuscar.Name = "nombreABuscar"
        Me.nombreABuscar.Size = New System.Drawing.Size(164, 20)
        Me.nombreABuscar.TabIndex = 1
        '
        'nombreArchivo
        '
        Me.nombreArchivo.AutoSize = True
        Me.nombreArchivo.Location = New System.Drawing.Point(22, 45)
        Me.nombreArchivo.Name = "nombreArchivo"
        Me.nombreArchivo.Size = New System.Drawing.Size(82, 13)
        Me.nombreArchivo.TabIndex = 0
        Me.nombreArchivo.Text = "Nombre archivo"
        '
        'PanelCarpeta
        '
        Me.PanelCarpeta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelCarpeta.Controls.Add(Me.labelCarpetaBase)
        Me.PanelCarpeta.Controls.Add(Me.directorioBusqueda)
        Me.PanelCarpeta.Controls.Add(Me.activarSeleccion)
        Me.PanelCarpeta.Controls.Add(Me.carpetaBusqueda)
        Me.PanelCarpeta.Location = New System.Drawing.Point(159, 28)
        Me.PanelCarpeta.Name = "PanelCarpeta"
        Me.PanelCarpeta.Size = New System.Drawing.Size(635, 104)
        Me.PanelCarpeta.TabIndex = 1
        '
        'labelCarpetaBase
        '
        Me.labelCarpetaBase.AutoSize = True
        Me.labelCarpetaBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelCarpetaBase.Location = New System.Drawing.Point(24, 10)
        Me.labelCarpetaBase.Name = "labelCarpetaBase"
        Me.labelCarpetaBase.Size = New System.Drawing.Size(196, 20)
        Me.labelCarpetaBase.TabIndex = 5
        Me.labelCarpetaBase.Text = "Directorio de busqueda"
        '
        'directorioBusqueda
        '
        Me.directorioBusqueda.AutoSize = True
        Me.directorioBusqueda.Location = New System.Drawing.Point(25, 47)
        Me.directorioBusqueda.Name = "directorioBusqueda"
        Me.directorioBusqueda.Size = New System.Drawing.Size(117, 13)
        Me.directorioBusqueda.TabIndex = 2
        Me.directorioBusqueda.Text = "Seleccione el directorio"
        '
        'activarSeleccion
        '
        Me.activarSeleccion.Location = New System.Drawing.Point(314, 64)
        Me.activarSeleccion.Name = "activarSeleccion"
        Me.activarSeleccion.Size = New System.Drawing.Size(29, 23)
        Me.activarSeleccion.TabIndex = 1
        Me.activarSeleccion.Text = "..."
        Me.activarSeleccion.UseVisualStyleBackColor = True
        '
        'carpetaBusqueda
        '
        Me.carpetaBusqueda.Location = New System.Drawing.Point(25, 66)
        Me.carpetaBusqueda.Name = "carpetaBusqueda"
        Me.carpetaBusqueda.Size = New System.Drawing.Size(283, 20)
        Me.carpetaBusqueda.TabIndex = 0
        '
        'PanelConcatenar
        '
        Me.PanelConcatenar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelConcatenar.Controls.Add(Me.labelBusquedaRango)
        Me.PanelConcatenar.Controls.Add(Me.buscarRangos)
        Me.PanelConcatenar.Controls.Add(Me.RangoFin)
        Me.PanelConcatenar.Controls.Add(Me.RangoIncio)
        Me.PanelConcatenar.Controls.Add(Me.RangoFinal)
        Me.PanelConcatenar.Controls.Add(Me.RangoInicial)
        Me.PanelConcatenar.Location = New System.Drawing.Point(500, 150)
        Me.PanelConcatenar.Name = "PanelConcatenar"
        Me.PanelConcatenar.Size = New System.Drawing.Size(294, 181)
        Me.PanelConcatenar.TabIndex = 2
        '
        'labelBusquedaRango
        '
        Me.labelBusquedaRango.AutoSize = True
        Me.labelBusquedaRango.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelBusquedaRango.Location = New System.Drawing.Point(11, 15)
        Me.labelBusquedaRango.Name = "labelBusquedaRango"
        Me.labelBusquedaRango.Size = New System.Drawing.Size(181, 20)
        Me.labelBusquedaRango.TabIndex = 4
        Me.labelBusquedaRango.Text = "Busqueda por rangos"
        '
        'buscarRangos
        '
        Me.buscarRangos.Location = New System.Drawing.Point(185, 106)
        Me.buscarRangos.Name = "buscarRangos"
        Me.buscarRangos.Size = New System.Drawing.Size(93, 23)
        Me.buscarRangos.TabIndex = 4
        Me.buscarRangos.Text = "Buscar Rango"
        Me.buscarRangos.UseVisualStyleBackColor = True
        '
        'RangoFin
        '
        Me.RangoFin.AutoSize = True
        Me.RangoFin.Location = New System.Drawing.Point(12, 92)
        Me.RangoFin.Name = "RangoFin"
        Me.RangoFin.Size = New System.Drawing.Size(21, 13)
        Me.RangoFin.TabIndex = 3
        Me.RangoFin.Text = "Fin"
        '
        'RangoIncio
        '
        Me.RangoIncio.AutoSize = True
        Me.RangoIncio.Location = New System.Drawing.Point(12, 44)
        Me.RangoIncio.Name = "RangoIncio"
        Me.RangoIncio.Size = New System.Drawing.Size(32, 13)
        Me.RangoIncio.TabIndex = 2
        Me.RangoIncio.Text = "Inicio"
        '
        'RangoFinal
        '
        Me.RangoFinal.Location = New System.Drawing.Point(15, 108)
        Me.RangoFinal.Name = "RangoFinal"
        Me.RangoFinal.Size = New System.Drawing.Size(164, 20)
        Me.RangoFinal.TabIndex = 1
        '
        'RangoInicial
        '
        Me.RangoInicial.Location = New System.Drawing.Point(15, 60)
        Me.RangoInicial.Name = "RangoInicial"
        Me.RangoInicial.Size = New System.Drawing.Size(164, 20)
        Me.RangoInicial.TabIndex = 0
        '
        'seleccionarCarpeta
        '
        Me.seleccionarCarpeta.SelectedPath = "\\10.1.0.3\albenia\Traslados"
        '
        'fBuscarPDF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(937, 376)
        Me.Controls.Add(Me.PanelConcatenar)
        Me.Controls.Add(Me.PanelCarpeta)
        Me.Controls.Add(Me.PanelUnicoArchivo)
        Me.Name = "fBuscarPDF"
        Me.Text = "fBuscarPDF"
        Me.PanelUnicoArchivo.ResumeLayout(False)
        Me.PanelUnicoArchivo.PerformLayout()
        Me.PanelCarpeta.ResumeLayout(False)
        Me.PanelCarpeta.PerformLayout()
        Me.PanelConcatenar.ResumeLayout(False)
        Me.PanelConcatenar.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PanelUnicoArchivo As Panel
    Friend WithEvents nombreArchivo As Label
    Friend WithEvents nombreABuscar As TextBox
    Friend WithEvents buscarArchivo As Button
    Friend WithEvents PanelCarpeta As Panel
    Friend WithEvents PanelConcatenar As Panel
    Friend WithEvents RangoFinal As TextBox
    Friend WithEvents RangoInicial As TextBox
    Friend WithEvents RangoFin As Label
    Friend WithEvents RangoIncio As Label
    Friend WithEvents carpetaBusqueda As TextBox
    Friend WithEvents seleccionarCarpeta As FolderBrowserDialog
    Friend WithEvents activarSeleccion As Button
    Friend WithEvents directorioBusqueda As Label
    Friend WithEvents buscarRangos As Button
    Friend WithEvents labelBusqueda As Label
    Friend WithEvents labelCarpetaBase As Label
    Friend WithEvents labelBusquedaRango As Label
End Class
