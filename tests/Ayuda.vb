' Helpers of the control tests. The tests share one display and one window manager, so they run
' one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

Module Ayuda
    Function NuevaCarpeta() As String
        Dim strCarpeta As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(strCarpeta)
        Return strCarpeta
    End Function

    ' Runs accion on the shown form of type T once a modal loop shows it (the active one first: a
    ' message box is not among the open forms), and closes that form afterwards if accion left it
    ' open, so no dialog or message box blocks a test.
    Sub EnDialogo(Of T As Form)(ByVal accion As Action(Of T))
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 Dim formas As New List(Of Form) From {Form.ActiveForm}
                                 formas.AddRange(Application.OpenForms.Cast(Of Form))
                                 Dim frm As Form = formas.FirstOrDefault(Function(f) TypeOf f Is T AndAlso f.Visible)
                                 If frm Is Nothing Then Exit Sub
                                 tmr.Stop()
                                 Try
                                     accion(CType(frm, T))
                                 Finally
                                     If frm.Visible Then frm.Close()
                                 End Try
                             End Sub
        tmr.Start()
    End Sub

    ' Shows frm modally and runs each step on a timer tick of its own, so that the keys one step
    ' sends are handled before the next; closes frm after the last step or the first failure,
    ' which is thrown again here.
    Sub Mostrar(ByVal frm As Form, ByVal ParamArray pasos() As Action)
        Dim intPaso As Integer = 0
        Dim exError As Exception = Nothing
        Dim tmr As New Timer With {.Interval = 150}
        AddHandler tmr.Tick, Sub()
                                 Try
                                     pasos(intPaso)()
                                     intPaso += 1
                                 Catch ex As Exception
                                     exError = ex
                                 End Try
                                 If exError IsNot Nothing OrElse intPaso = pasos.Length Then
                                     tmr.Stop()
                                     frm.Close()
                                 End If
                             End Sub
        tmr.Start()
        frm.ShowDialog()
        If exError IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(exError).Throw()
    End Sub

    Function Buscar(Of T As Control)(ByVal padre As Control, ByVal nombre As String) As T
        Return CType(padre.Controls.Find(nombre, True)(0), T)
    End Function
End Module
