<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActualizar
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
        Me.components = New System.ComponentModel.Container
        Me.lstProcesos = New System.Windows.Forms.ListBox
        Me.tmrProcesos = New System.Windows.Forms.Timer(Me.components)
        Me.lblMensajes = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.SuspendLayout()
        '
        'lstProcesos
        '
        Me.lstProcesos.FormattingEnabled = True
        Me.lstProcesos.Location = New System.Drawing.Point(328, 16)
        Me.lstProcesos.Name = "lstProcesos"
        Me.lstProcesos.Size = New System.Drawing.Size(232, 264)
        Me.lstProcesos.Sorted = True
        Me.lstProcesos.TabIndex = 0
        '
        'tmrProcesos
        '
        Me.tmrProcesos.Enabled = True
        Me.tmrProcesos.Interval = 500
        '
        'lblMensajes
        '
        Me.lblMensajes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMensajes.Location = New System.Drawing.Point(0, 0)
        Me.lblMensajes.Name = "lblMensajes"
        Me.lblMensajes.Size = New System.Drawing.Size(312, 44)
        Me.lblMensajes.TabIndex = 1
        Me.lblMensajes.Text = "Buscando Actualizaciones..."
        Me.lblMensajes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 48)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(312, 16)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBar1.TabIndex = 2
        '
        'frmActualizar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(528, 229)
        Me.ControlBox = False
        Me.Controls.Add(Me.lstProcesos)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.lblMensajes)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmActualizar"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Actualizando..."
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lstProcesos As System.Windows.Forms.ListBox
    Friend WithEvents tmrProcesos As System.Windows.Forms.Timer
    Friend WithEvents lblMensajes As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar

End Class
