<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportar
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
        Me.lblRuta = New System.Windows.Forms.Label
        Me.txtRuta = New System.Windows.Forms.TextBox
        Me.lblNombreArchivo = New System.Windows.Forms.Label
        Me.txtNombreArchivo = New System.Windows.Forms.TextBox
        Me.lblTipoArchivo = New System.Windows.Forms.Label
        Me.cboTipoArchivo = New System.Windows.Forms.ComboBox
        Me.grpFilas = New System.Windows.Forms.GroupBox
        Me.rbtTodo = New System.Windows.Forms.RadioButton
        Me.rbtSeleccion = New System.Windows.Forms.RadioButton
        Me.nupDesde = New System.Windows.Forms.NumericUpDown
        Me.lblHasta = New System.Windows.Forms.Label
        Me.nupHasta = New System.Windows.Forms.NumericUpDown
        Me.grpSeparador = New System.Windows.Forms.GroupBox
        Me.rbtSeparadoPor = New System.Windows.Forms.RadioButton
        Me.rbtAnchoFijo = New System.Windows.Forms.RadioButton
        Me.chkTabulador = New QualaTra.SySCheckBox
        Me.chkPuntoComa = New QualaTra.SySCheckBox
        Me.chkComa = New QualaTra.SySCheckBox
        Me.chkEspacio = New QualaTra.SySCheckBox
        Me.chkOtroSeparador = New QualaTra.SySCheckBox
        Me.txtSeparadorPersonalizado = New System.Windows.Forms.TextBox
        Me.lblDelimitadorTexto = New System.Windows.Forms.Label
        Me.cboDelimitadorTexto = New System.Windows.Forms.ComboBox
        Me.lblFormatoFecha = New System.Windows.Forms.Label
        Me.txtFormatoFecha = New System.Windows.Forms.TextBox
        Me.dgv = New System.Windows.Forms.DataGridView
        Me.btnExportar = New System.Windows.Forms.Button
        Me.btnCancelar = New System.Windows.Forms.Button
        Me.grpFilas.SuspendLayout()
        Me.grpSeparador.SuspendLayout()
        CType(Me.nupDesde, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nupHasta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblRuta
        '
        Me.lblRuta.AutoSize = True
        Me.lblRuta.Location = New System.Drawing.Point(12, 15)
        Me.lblRuta.Name = "lblRuta"
        Me.lblRuta.TabIndex = 0
        Me.lblRuta.Text = "Carpeta:"
        '
        'txtRuta
        '
        Me.txtRuta.Location = New System.Drawing.Point(110, 12)
        Me.txtRuta.Name = "txtRuta"
        Me.txtRuta.Size = New System.Drawing.Size(438, 20)
        Me.txtRuta.TabIndex = 1
        '
        'lblNombreArchivo
        '
        Me.lblNombreArchivo.AutoSize = True
        Me.lblNombreArchivo.Location = New System.Drawing.Point(12, 41)
        Me.lblNombreArchivo.Name = "lblNombreArchivo"
        Me.lblNombreArchivo.TabIndex = 2
        Me.lblNombreArchivo.Text = "Nombre:"
        '
        'txtNombreArchivo
        '
        Me.txtNombreArchivo.Location = New System.Drawing.Point(110, 38)
        Me.txtNombreArchivo.Name = "txtNombreArchivo"
        Me.txtNombreArchivo.Size = New System.Drawing.Size(250, 20)
        Me.txtNombreArchivo.TabIndex = 3
        '
        'lblTipoArchivo
        '
        Me.lblTipoArchivo.AutoSize = True
        Me.lblTipoArchivo.Location = New System.Drawing.Point(12, 67)
        Me.lblTipoArchivo.Name = "lblTipoArchivo"
        Me.lblTipoArchivo.TabIndex = 4
        Me.lblTipoArchivo.Text = "Tipo:"
        '
        'cboTipoArchivo
        '
        Me.cboTipoArchivo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoArchivo.Items.AddRange(New Object() {"csv", "txt", "xml2003"})
        Me.cboTipoArchivo.Location = New System.Drawing.Point(110, 64)
        Me.cboTipoArchivo.Name = "cboTipoArchivo"
        Me.cboTipoArchivo.Size = New System.Drawing.Size(100, 21)
        Me.cboTipoArchivo.TabIndex = 5
        '
        'grpFilas
        '
        Me.grpFilas.Controls.Add(Me.nupHasta)
        Me.grpFilas.Controls.Add(Me.lblHasta)
        Me.grpFilas.Controls.Add(Me.nupDesde)
        Me.grpFilas.Controls.Add(Me.rbtSeleccion)
        Me.grpFilas.Controls.Add(Me.rbtTodo)
        Me.grpFilas.Location = New System.Drawing.Point(12, 94)
        Me.grpFilas.Name = "grpFilas"
        Me.grpFilas.Size = New System.Drawing.Size(250, 96)
        Me.grpFilas.TabIndex = 6
        Me.grpFilas.Text = "Filas"
        '
        'rbtTodo
        '
        Me.rbtTodo.AutoSize = True
        Me.rbtTodo.Location = New System.Drawing.Point(8, 20)
        Me.rbtTodo.Name = "rbtTodo"
        Me.rbtTodo.TabIndex = 0
        Me.rbtTodo.Text = "Todas"
        '
        'rbtSeleccion
        '
        Me.rbtSeleccion.AutoSize = True
        Me.rbtSeleccion.Location = New System.Drawing.Point(8, 48)
        Me.rbtSeleccion.Name = "rbtSeleccion"
        Me.rbtSeleccion.TabIndex = 1
        Me.rbtSeleccion.Text = "Desde"
        '
        'nupDesde
        '
        Me.nupDesde.Location = New System.Drawing.Point(80, 46)
        Me.nupDesde.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nupDesde.Name = "nupDesde"
        Me.nupDesde.Size = New System.Drawing.Size(56, 20)
        Me.nupDesde.TabIndex = 2
        '
        'lblHasta
        '
        Me.lblHasta.AutoSize = True
        Me.lblHasta.Location = New System.Drawing.Point(144, 48)
        Me.lblHasta.Name = "lblHasta"
        Me.lblHasta.TabIndex = 3
        Me.lblHasta.Text = "Hasta"
        '
        'nupHasta
        '
        Me.nupHasta.Location = New System.Drawing.Point(184, 46)
        Me.nupHasta.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nupHasta.Name = "nupHasta"
        Me.nupHasta.Size = New System.Drawing.Size(56, 20)
        Me.nupHasta.TabIndex = 4
        '
        'grpSeparador
        '
        Me.grpSeparador.Controls.Add(Me.rbtSeparadoPor)
        Me.grpSeparador.Controls.Add(Me.rbtAnchoFijo)
        Me.grpSeparador.Controls.Add(Me.chkTabulador)
        Me.grpSeparador.Controls.Add(Me.chkPuntoComa)
        Me.grpSeparador.Controls.Add(Me.chkComa)
        Me.grpSeparador.Controls.Add(Me.chkEspacio)
        Me.grpSeparador.Controls.Add(Me.chkOtroSeparador)
        Me.grpSeparador.Controls.Add(Me.txtSeparadorPersonalizado)
        Me.grpSeparador.Controls.Add(Me.lblDelimitadorTexto)
        Me.grpSeparador.Controls.Add(Me.cboDelimitadorTexto)
        Me.grpSeparador.Location = New System.Drawing.Point(270, 94)
        Me.grpSeparador.Name = "grpSeparador"
        Me.grpSeparador.Size = New System.Drawing.Size(278, 126)
        Me.grpSeparador.TabIndex = 7
        Me.grpSeparador.Text = "Separador"
        '
        'rbtSeparadoPor
        '
        Me.rbtSeparadoPor.AutoSize = True
        Me.rbtSeparadoPor.Location = New System.Drawing.Point(8, 20)
        Me.rbtSeparadoPor.Name = "rbtSeparadoPor"
        Me.rbtSeparadoPor.TabIndex = 0
        Me.rbtSeparadoPor.Text = "Separado por"
        '
        'rbtAnchoFijo
        '
        Me.rbtAnchoFijo.AutoSize = True
        Me.rbtAnchoFijo.Location = New System.Drawing.Point(140, 20)
        Me.rbtAnchoFijo.Name = "rbtAnchoFijo"
        Me.rbtAnchoFijo.TabIndex = 1
        Me.rbtAnchoFijo.Text = "Ancho fijo"
        '
        'chkTabulador
        '
        Me.chkTabulador.AutoSize = True
        Me.chkTabulador.Location = New System.Drawing.Point(8, 46)
        Me.chkTabulador.Name = "chkTabulador"
        Me.chkTabulador.SyS.RadioGroupIndex = 0
        Me.chkTabulador.TabIndex = 2
        Me.chkTabulador.Text = "Tabulador"
        '
        'chkPuntoComa
        '
        Me.chkPuntoComa.AutoSize = True
        Me.chkPuntoComa.Location = New System.Drawing.Point(96, 46)
        Me.chkPuntoComa.Name = "chkPuntoComa"
        Me.chkPuntoComa.SyS.RadioGroupIndex = 0
        Me.chkPuntoComa.TabIndex = 3
        Me.chkPuntoComa.Text = "Punto y coma"
        '
        'chkComa
        '
        Me.chkComa.AutoSize = True
        Me.chkComa.Location = New System.Drawing.Point(200, 46)
        Me.chkComa.Name = "chkComa"
        Me.chkComa.SyS.RadioGroupIndex = 0
        Me.chkComa.TabIndex = 4
        Me.chkComa.Text = "Coma"
        '
        'chkEspacio
        '
        Me.chkEspacio.AutoSize = True
        Me.chkEspacio.Location = New System.Drawing.Point(8, 70)
        Me.chkEspacio.Name = "chkEspacio"
        Me.chkEspacio.SyS.RadioGroupIndex = 0
        Me.chkEspacio.TabIndex = 5
        Me.chkEspacio.Text = "Espacio"
        '
        'chkOtroSeparador
        '
        Me.chkOtroSeparador.AutoSize = True
        Me.chkOtroSeparador.Location = New System.Drawing.Point(96, 70)
        Me.chkOtroSeparador.Name = "chkOtroSeparador"
        Me.chkOtroSeparador.SyS.RadioGroupIndex = 0
        Me.chkOtroSeparador.TabIndex = 6
        Me.chkOtroSeparador.Text = "Otro"
        '
        'txtSeparadorPersonalizado
        '
        Me.txtSeparadorPersonalizado.Enabled = False
        Me.txtSeparadorPersonalizado.Location = New System.Drawing.Point(150, 68)
        Me.txtSeparadorPersonalizado.Name = "txtSeparadorPersonalizado"
        Me.txtSeparadorPersonalizado.Size = New System.Drawing.Size(40, 20)
        Me.txtSeparadorPersonalizado.TabIndex = 7
        '
        'lblDelimitadorTexto
        '
        Me.lblDelimitadorTexto.AutoSize = True
        Me.lblDelimitadorTexto.Location = New System.Drawing.Point(8, 99)
        Me.lblDelimitadorTexto.Name = "lblDelimitadorTexto"
        Me.lblDelimitadorTexto.TabIndex = 8
        Me.lblDelimitadorTexto.Text = "Delimitador de texto:"
        '
        'cboDelimitadorTexto
        '
        Me.cboDelimitadorTexto.Items.AddRange(New Object() {"""", "'"})
        Me.cboDelimitadorTexto.Location = New System.Drawing.Point(150, 96)
        Me.cboDelimitadorTexto.Name = "cboDelimitadorTexto"
        Me.cboDelimitadorTexto.Size = New System.Drawing.Size(40, 21)
        Me.cboDelimitadorTexto.TabIndex = 9
        '
        'lblFormatoFecha
        '
        Me.lblFormatoFecha.AutoSize = True
        Me.lblFormatoFecha.Location = New System.Drawing.Point(12, 201)
        Me.lblFormatoFecha.Name = "lblFormatoFecha"
        Me.lblFormatoFecha.TabIndex = 8
        Me.lblFormatoFecha.Text = "Formato de fecha:"
        '
        'txtFormatoFecha
        '
        Me.txtFormatoFecha.Location = New System.Drawing.Point(110, 198)
        Me.txtFormatoFecha.Name = "txtFormatoFecha"
        Me.txtFormatoFecha.Size = New System.Drawing.Size(100, 20)
        Me.txtFormatoFecha.TabIndex = 9
        '
        'dgv
        '
        Me.dgv.AllowUserToAddRows = False
        Me.dgv.AllowUserToDeleteRows = False
        Me.dgv.Location = New System.Drawing.Point(12, 228)
        Me.dgv.Name = "dgv"
        Me.dgv.ReadOnly = True
        Me.dgv.Size = New System.Drawing.Size(536, 150)
        Me.dgv.TabIndex = 10
        '
        'btnExportar
        '
        Me.btnExportar.Location = New System.Drawing.Point(392, 388)
        Me.btnExportar.Name = "btnExportar"
        Me.btnExportar.Size = New System.Drawing.Size(75, 23)
        Me.btnExportar.TabIndex = 11
        Me.btnExportar.Text = "Exportar"
        '
        'btnCancelar
        '
        Me.btnCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelar.Location = New System.Drawing.Point(473, 388)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(75, 23)
        Me.btnCancelar.TabIndex = 12
        Me.btnCancelar.Text = "Cancelar"
        '
        'frmExportar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancelar
        Me.ClientSize = New System.Drawing.Size(560, 423)
        Me.Controls.Add(Me.lblRuta)
        Me.Controls.Add(Me.txtRuta)
        Me.Controls.Add(Me.lblNombreArchivo)
        Me.Controls.Add(Me.txtNombreArchivo)
        Me.Controls.Add(Me.lblTipoArchivo)
        Me.Controls.Add(Me.cboTipoArchivo)
        Me.Controls.Add(Me.grpFilas)
        Me.Controls.Add(Me.grpSeparador)
        Me.Controls.Add(Me.lblFormatoFecha)
        Me.Controls.Add(Me.txtFormatoFecha)
        Me.Controls.Add(Me.dgv)
        Me.Controls.Add(Me.btnExportar)
        Me.Controls.Add(Me.btnCancelar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExportar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Exportar"
        Me.grpFilas.ResumeLayout(False)
        Me.grpFilas.PerformLayout()
        Me.grpSeparador.ResumeLayout(False)
        Me.grpSeparador.PerformLayout()
        CType(Me.nupDesde, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nupHasta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend g_Exportar As ExportarDocumento
    Friend WithEvents lblRuta As System.Windows.Forms.Label
    Friend WithEvents txtRuta As System.Windows.Forms.TextBox
    Friend WithEvents lblNombreArchivo As System.Windows.Forms.Label
    Friend WithEvents txtNombreArchivo As System.Windows.Forms.TextBox
    Friend WithEvents lblTipoArchivo As System.Windows.Forms.Label
    Friend WithEvents cboTipoArchivo As System.Windows.Forms.ComboBox
    Friend WithEvents grpFilas As System.Windows.Forms.GroupBox
    Friend WithEvents rbtTodo As System.Windows.Forms.RadioButton
    Friend WithEvents rbtSeleccion As System.Windows.Forms.RadioButton
    Friend WithEvents nupDesde As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblHasta As System.Windows.Forms.Label
    Friend WithEvents nupHasta As System.Windows.Forms.NumericUpDown
    Friend WithEvents grpSeparador As System.Windows.Forms.GroupBox
    Friend WithEvents rbtSeparadoPor As System.Windows.Forms.RadioButton
    Friend WithEvents rbtAnchoFijo As System.Windows.Forms.RadioButton
    Friend WithEvents chkTabulador As QualaTra.SySCheckBox
    Friend WithEvents chkPuntoComa As QualaTra.SySCheckBox
    Friend WithEvents chkComa As QualaTra.SySCheckBox
    Friend WithEvents chkEspacio As QualaTra.SySCheckBox
    Friend WithEvents chkOtroSeparador As QualaTra.SySCheckBox
    Friend WithEvents txtSeparadorPersonalizado As System.Windows.Forms.TextBox
    Friend WithEvents lblDelimitadorTexto As System.Windows.Forms.Label
    Friend WithEvents cboDelimitadorTexto As System.Windows.Forms.ComboBox
    Friend WithEvents lblFormatoFecha As System.Windows.Forms.Label
    Friend WithEvents txtFormatoFecha As System.Windows.Forms.TextBox
    Friend WithEvents dgv As System.Windows.Forms.DataGridView
    Friend WithEvents btnExportar As System.Windows.Forms.Button
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
End Class
