<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DockManager
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.tlb = New QualaTra.tlbTab()
        Me.SuspendLayout()
        '
        'tlb
        '
        Me.tlb.BackColor = System.Drawing.Color.OrangeRed
        Me.tlb.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlb.Location = New System.Drawing.Point(0, 0)
        Me.tlb.Name = "tlb"
        Me.tlb.Size = New System.Drawing.Size(401, 13)
        Me.tlb.TabIndex = 0
        '
        'DockManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Tan
        Me.Controls.Add(Me.tlb)
        Me.Name = "DockManager"
        Me.Size = New System.Drawing.Size(401, 406)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlb As QualaTra.tlbTab
End Class
