<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SySGroupBoxTF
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

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grp = New System.Windows.Forms.GroupBox
        Me.pnl = New System.Windows.Forms.Panel
        Me.rbtNo = New SySRadioButton
        Me.rbtSi = New SySRadioButton
        Me.pnl.SuspendLayout()
        Me.SuspendLayout()
        '
        'grp
        '
        Me.grp.Location = New System.Drawing.Point(8, 24)
        Me.grp.Name = "grp"
        Me.grp.Size = New System.Drawing.Size(124, 60)
        Me.grp.TabIndex = 1
        Me.grp.TabStop = False
        '
        'pnl
        '
        Me.pnl.Controls.Add(Me.rbtNo)
        Me.pnl.Controls.Add(Me.rbtSi)
        Me.pnl.Location = New System.Drawing.Point(28, 0)
        Me.pnl.Name = "pnl"
        Me.pnl.Size = New System.Drawing.Size(80, 24)
        Me.pnl.TabIndex = 0
        '
        'rbtNo
        '
        Me.rbtNo.AutoSize = True
        Me.rbtNo.Checked = True
        Me.rbtNo.Location = New System.Drawing.Point(40, 4)
        Me.rbtNo.Name = "rbtNo"
        Me.rbtNo.Size = New System.Drawing.Size(39, 17)
        Me.rbtNo.SyS.AutoTab = True
        Me.rbtNo.TabIndex = 1
        Me.rbtNo.TabStop = True
        Me.rbtNo.Text = "No"
        Me.rbtNo.UseVisualStyleBackColor = True
        '
        'rbtSi
        '
        Me.rbtSi.AutoSize = True
        Me.rbtSi.Location = New System.Drawing.Point(4, 4)
        Me.rbtSi.Name = "rbtSi"
        Me.rbtSi.Size = New System.Drawing.Size(36, 17)
        Me.rbtSi.SyS.AutoTab = True
        Me.rbtSi.TabIndex = 0
        Me.rbtSi.Text = "Sí"
        Me.rbtSi.UseVisualStyleBackColor = True
        '
        'SySGroupBoxTF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnl)
        Me.Controls.Add(Me.grp)
        Me.Name = "SySGroupBoxTF"
        Me.Size = New System.Drawing.Size(198, 110)
        Me.pnl.ResumeLayout(False)
        Me.pnl.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grp As System.Windows.Forms.GroupBox
    Friend WithEvents pnl As System.Windows.Forms.Panel
    Friend WithEvents rbtNo As QualaTra.SySRadioButton
    Friend WithEvents rbtSi As QualaTra.SySRadioButton

End Class
