' Helpers of the control tests.
Module Ayuda
    Function NuevaCarpeta() As String
        Dim strCarpeta As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(strCarpeta)
        Return strCarpeta
    End Function

    ' Runs accion on the first open form of type T once a modal loop shows it, and closes that form
    ' afterwards if accion left it open, so no dialog or message box blocks a test.
    Sub EnDialogo(Of T As Form)(ByVal accion As Action(Of T))
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 For Each frm As Form In Application.OpenForms
                                     If TypeOf frm Is T Then
                                         tmr.Stop()
                                         Try
                                             accion(CType(frm, T))
                                         Finally
                                             If frm.Visible Then frm.Close()
                                         End Try
                                         Exit For
                                     End If
                                 Next
                             End Sub
        tmr.Start()
    End Sub

    Function Buscar(Of T As Control)(ByVal padre As Control, ByVal nombre As String) As T
        Return CType(padre.Controls.Find(nombre, True)(0), T)
    End Function
End Module
