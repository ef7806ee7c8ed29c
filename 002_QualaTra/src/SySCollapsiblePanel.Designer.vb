<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SySCollapsiblePanel
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SySCollapsiblePanel))
        Me.ts = New System.Windows.Forms.ToolStrip
        Me.tsbImagen = New System.Windows.Forms.ToolStripLabel
        Me.tsbExpandir = New System.Windows.Forms.ToolStripButton
        Me.tsbContraer = New System.Windows.Forms.ToolStripButton
        Me.lblTitulo = New System.Windows.Forms.ToolStripLabel
        Me.ts.SuspendLayout()
        Me.SuspendLayout()
        '
        'ts
        '
        Me.ts.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ts.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ts.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbImagen, Me.tsbExpandir, Me.tsbContraer, Me.lblTitulo})
        Me.ts.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ts.Location = New System.Drawing.Point(0, 0)
        Me.ts.MaximumSize = New System.Drawing.Size(0, 25)
        Me.ts.Name = "ts"
        Me.ts.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ts.Size = New System.Drawing.Size(200, 25)
        Me.ts.TabIndex = 0
        '
        'tsbImagen
        '
        Me.tsbImagen.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.tsbImagen.Name = "tsbImagen"
        Me.tsbImagen.Size = New System.Drawing.Size(0, 22)
        Me.tsbImagen.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'tsbExpandir
        '
        Me.tsbExpandir.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbExpandir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbExpandir.Image = CType(resources.GetObject("tsbExpandir.Image"), System.Drawing.Image)
        Me.tsbExpandir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbExpandir.Name = "tsbExpandir"
        Me.tsbExpandir.Size = New System.Drawing.Size(23, 22)
        Me.tsbExpandir.ToolTipText = "Expandir"
        Me.tsbExpandir.Visible = False
        '
        'tsbContraer
        '
        Me.tsbContraer.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbContraer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbContraer.Image = CType(resources.GetObject("tsbContraer.Image"), System.Drawing.Image)
        Me.tsbContraer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbContraer.Name = "tsbContraer"
        Me.tsbContraer.Size = New System.Drawing.Size(23, 22)
        Me.tsbContraer.ToolTipText = "Contraer"
        '
        'lblTitulo
        '
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(83, 22)
        Me.lblTitulo.Text = "SySCollapsible"
        '
        'SySCollapsiblePanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.ts)
        Me.MinimumSize = New System.Drawing.Size(100, 24)
        Me.Name = "SySCollapsiblePanel"
        Me.Size = New System.Drawing.Size(200, 100)
        Me.ts.ResumeLayout(False)
        Me.ts.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ts As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbExpandir As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbContraer As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbImagen As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblTitulo As System.Windows.Forms.ToolStripLabel

End Class
