''' <summary>
''' Funciones comunes de los formularios.
''' </summary>
Friend Module pg

    ''' <summary>
    ''' Selects the item whose text is Valor's text (an enum value finds its name) and returns its
    ''' index. When no item matches, the item at Indice is selected.
    ''' </summary>
    Friend Function f_intEncontrarCombo(ByVal Combo As ComboBox, ByVal Valor As Object, ByVal Indice As Integer) As Integer
        Dim intIndice As Integer = Combo.FindStringExact(Valor.ToString)
        If intIndice < 0 Then intIndice = Indice
        Combo.SelectedIndex = intIndice
        Return intIndice
    End Function

    ''' <summary>
    ''' Enables or disables Objeto and moves the focus to Foco when one is given. The text becomes
    ''' TextoActivo or TextoInactivo for the new state; "Vacio" leaves the text as it is.
    ''' </summary>
    Friend Sub ActDes(ByVal Objeto As Control, ByVal Activar As Boolean, ByVal Foco As Control, ByVal TextoActivo As String, ByVal TextoInactivo As String)
        Objeto.Enabled = Activar
        If Not Foco Is Nothing Then Foco.Focus()
        Dim strTexto As String = IIf(Activar, TextoActivo, TextoInactivo)
        If strTexto <> "Vacio" Then Objeto.Text = strTexto
    End Sub

End Module
