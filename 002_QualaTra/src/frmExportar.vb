''' <summary>
''' Export dialog of ExportarDocumento, which fills it from its settings and receives the choices.
''' </summary>
Public Class frmExportar

    ''' <summary>
    ''' Writes the dialog's choices back into g_Exportar.SyS, so they are kept for the next export,
    ''' and exports. The dialog closes with OK only when the export succeeds.
    ''' </summary>
    Private Sub btnExportar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportar.Click
        With g_Exportar.SyS
            .Ruta = txtRuta.Text
            .NombreArchivo = txtNombreArchivo.Text
            ' The combo lists the Tipos names in their order, so the index is the value.
            .TipoArchivo = cboTipoArchivo.SelectedIndex
            .TodasFilas = rbtTodo.Checked
            .DesdeFila = nupDesde.Value
            .HastaFila = nupHasta.Value
            If rbtAnchoFijo.Checked Then
                .Separador = ExportarDocumento.TipoSeparador.AnchoFijo
            ElseIf chkTabulador.Checked Then
                .Separador = ExportarDocumento.TipoSeparador.Tabulador
            ElseIf chkComa.Checked Then
                .Separador = ExportarDocumento.TipoSeparador.Coma
            ElseIf chkPuntoComa.Checked Then
                .Separador = ExportarDocumento.TipoSeparador.PuntoComa
            ElseIf chkEspacio.Checked Then
                .Separador = ExportarDocumento.TipoSeparador.Espacio
            ElseIf chkOtroSeparador.Checked Then
                .Separador = ExportarDocumento.TipoSeparador.Otro
            End If
            .SeparadorPersonalizado = txtSeparadorPersonalizado.Text
            .DelimitadorTexto = cboDelimitadorTexto.Text
            .FormatoFecha = txtFormatoFecha.Text
        End With
        If g_Exportar.ExportarSinCajaDialogo() Then Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub chkOtroSeparador_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOtroSeparador.CheckedChanged
        ActDes(txtSeparadorPersonalizado, chkOtroSeparador.Checked, Nothing, "Vacio", "Vacio")
    End Sub

End Class
