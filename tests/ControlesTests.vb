Imports System.ComponentModel.Design
Imports System.Reflection
Imports QualaTra
Imports Xunit

''' <summary>
''' UI tests that build controls on forms, drive them with SendKeys and timers, and check focus,
''' colours and layout.
''' </summary>
Public Class ControlesTests

    Public Sub New()
        ' xUnit builds a new instance for each test, so every test runs with the invariant
        ' culture. Dates are then month/day/year and the decimal separator is a dot.
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
    End Sub

    ' Raises a protected On... event method, as a click or double-click of the user does.
    Private Sub Disparar(ByVal objeto As Object, ByVal metodo As String, ByVal e As EventArgs)
        ' Finds the non-public instance method whose one parameter matches the argument's runtime
        ' type, then calls it as the control itself would. A wrong name makes GetMethod return
        ' Nothing, and the call then fails.
        objeto.GetType().GetMethod(metodo, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {e.GetType()}, Nothing).Invoke(objeto, {e})
    End Sub

    Private Function Formulario(ByVal ParamArray controles() As Control) As Form
        Dim frm As New Form
        Dim intTop As Integer = 0
        ' Stacks the controls top to bottom with 5 pixels between them. Heights 20 and 30 give
        ' tops 0 and 25, and a third control would start at 60.
        For Each ctl As Control In controles
            ctl.Top = intTop
            intTop += ctl.Height + 5
            frm.Controls.Add(ctl)
        Next
        ' The form is returned unshown; Mostrar or the caller decides when to show it.
        Return frm
    End Function

    <Fact>
    Public Sub DockManagerPonePestanasYMuestraElFormulario()
        Dim dm As New DockManager
        Dim frm1 As New Form With {.Name = "Form1", .Text = "Primero"}
        Dim frm2 As New Form With {.Name = "Form2", .Text = "Segundo"}
        dm.Forms.Add(frm1)
        dm.Forms.Add(frm2)
        dm.ShowForm(2)
        Dim lbl1 As Label = Buscar(Of Label)(dm, "lblForm1")
        Dim lbl2 As Label = Buscar(Of Label)(dm, "lblForm2")
        Assert.True(lbl1.Width > 0)
        ' The tab labels sit side by side: the second starts where the first one ends.
        Assert.Equal(lbl1.Width, lbl2.Left)
        ' The shown form is placed inside the manager and docked to fill it.
        Assert.Same(dm, frm2.Parent)
        Assert.Equal(DockStyle.Fill, frm2.Dock)
        Assert.True(frm2.Visible)
        Assert.True(lbl2.Font.Bold)
        Assert.False(lbl1.Font.Bold)

        ' Mono's message box keeps its text in msgbox_text.
        Dim strMensaje As String = Nothing
        ' EnDialogo is armed before the click because the click opens a modal message box. Its
        ' timer reads the text and then closes the box, so the test does not block.
        EnDialogo(Of Form)(Sub(frm) strMensaje = frm.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm))
        Disparar(lbl2, "OnClick", EventArgs.Empty)
        ' The message shows the clicked label's name.
        Assert.Equal("lblForm2", strMensaje)
    End Sub

    <Fact>
    Public Sub SySCheckBoxAgrupaEnElFormularioYPasaConEnter()
        Dim chk1 As New SySCheckBox With {.Name = "chk1"}
        Dim chk2 As New SySCheckBox With {.Name = "chk2"}
        ' The boxes sit in different panels yet share group 0, so grouping spans the whole form,
        ' not just one parent.
        chk1.SyS.RadioGroupIndex = 0
        chk2.SyS.RadioGroupIndex = 0
        chk2.SyS.AutoCheckFocus = True
        Dim pnl1 As New Panel, pnl2 As New Panel
        pnl1.Controls.Add(chk1)
        pnl2.Controls.Add(chk2)
        Dim frm As Form = Formulario(pnl1, pnl2)

        chk1.Checked = True
        chk2.Checked = True
        ' Checking chk2 unchecked chk1.
        Assert.False(chk1.Checked)
        chk2.Checked = False
        ' Unchecking the group's only checked box is refused while AllowNull is off.
        Assert.True(chk2.Checked)
        chk2.SyS.AllowNull = True
        chk2.Checked = False
        ' With AllowNull on, the group may be left with no box checked.
        Assert.False(chk2.Checked)
        ' A box may be checked before it is put in a container.
        Dim chk3 As New SySCheckBox
        chk3.SyS.RadioGroupIndex = 0
        ' A box without a parent can be checked without the group lookup getting in the way.
        chk3.Checked = True
        Assert.True(chk3.Checked)

        ' Each step runs on its own timer tick. Enter on chk1 moves focus to chk2, which
        ' AutoCheckFocus checks on arrival, so chk1 is unchecked.
        Mostrar(frm, Sub() chk1.Focus(),
                     Sub() SendKeys.Send("{ENTER}"),
                     Sub()
                         Assert.True(chk2.Focused, "focus")
                         Assert.True(chk2.Checked, "checked")
                         Assert.False(chk1.Checked)
                     End Sub)
    End Sub

    <Fact>
    Public Sub SySGroupBoxTFActivaSusControlesConSi()
        Dim grp As New SySGroupBoxTF With {.Text = "Opciones"}
        Dim txt As New TextBox
        grp.Controls.Add(txt)
        Dim intCambios As Integer
        AddHandler grp.CheckedChanged, Sub() intCambios += 1
        Assert.Equal("Opciones", grp.Text)
        ' A new group box is unchecked, and its child controls start disabled.
        Assert.False(grp.Checked)
        Assert.False(txt.Enabled)
        grp.Checked = True
        Assert.True(txt.Enabled)
        ' CheckedChanged fires once per real change, so two changes give a count of 2.
        Assert.Equal(1, intCambios)
        grp.Checked = False
        Assert.False(txt.Enabled)
        Assert.Equal(2, intCambios)

        ' The group box builds its own SySRadioButton named rbtNo. Buscar searches nested
        ' controls, so it finds it by that name.
        Dim rbtNo As SySRadioButton = Buscar(Of SySRadioButton)(grp, "rbtNo")
        ' The extra button gives Enter somewhere to go: AutoTab turns Enter into Tab, so rbtNo
        ' loses focus.
        Mostrar(Formulario(grp, New Button), Sub() rbtNo.Focus(),
                                             Sub() SendKeys.Send("{ENTER}"),
                                             Sub() Assert.False(rbtNo.Focused))
    End Sub

    <Fact>
    Public Sub SySCollapsiblePanelSeContraeYSeExpande()
        Dim pnl As New SySCollapsiblePanel With {.Height = 120}
        Dim socio As New SySCollapsiblePanel
        ' Formulario puts pnl at top 0 and socio at 125 (120 + 5). Only afterwards are they
        ' paired, so the gap changes only once the panel collapses or expands.
        Formulario(pnl, socio)
        pnl.SyS.PartnerPanel = socio
        Dim intEventos As Integer
        AddHandler pnl.CollapseExpand, Sub() intEventos += 1
        Dim ts As ToolStrip = Buscar(Of ToolStrip)(pnl, "ts")

        ts.Items("tsbContraer").PerformClick()
        ' Collapsed, the panel is as tall as its ToolStrip, and the partner moves up to sit one
        ' pixel below it.
        Assert.Equal(ts.Height, pnl.Height)
        Assert.Equal(pnl.Top + ts.Height + 1, socio.Top)
        ts.Items("tsbExpandir").PerformClick()
        Assert.Equal(120, pnl.Height)
        ' Expanding restores the height of 120 and puts the partner at 121 below the panel's top.
        Assert.Equal(pnl.Top + 121, socio.Top)
        ' One CollapseExpand event per button click.
        Assert.Equal(2, intEventos)

        ' A left double-click (2 clicks, at 5,5, no wheel delta) on the strip also collapses the
        ' panel and sets Collapsed.
        Disparar(ts, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0))
        Assert.Equal(ts.Height, pnl.Height)
        Assert.True(pnl.SyS.Collapsed)
        ' Setting Collapsed directly expands the panel again.
        pnl.SyS.Collapsed = False
        Assert.Equal(120, pnl.Height)
    End Sub

    <Fact>
    Public Sub ComboYListasColoreanElFocoYPasanConEnter()
        Dim cbo As New GalveDex
        Dim lst As New SySListBox
        Dim chl As New SySCheckedListBox
        Dim btn As New Button
        ' Enter should walk focus through combo, list, checked list and button in order. Each
        ' control has Info as its back colour while focused and Window after leaving.
        Mostrar(Formulario(cbo, lst, chl, btn),
                Sub() cbo.Focus(),
                Sub()
                    Assert.Equal(SystemColors.Info, cbo.BackColor)
                    SendKeys.Send("{ENTER}")
                End Sub,
                Sub()
                    ' Empty text stays until AllowNullValue is set.
                    Assert.True(cbo.Focused)
                    ' Giving the combo text lets the next Enter leave it.
                    cbo.Text = "a"
                    SendKeys.Send("{ENTER}")
                End Sub,
                Sub()
                    Assert.Equal(SystemColors.Window, cbo.BackColor)
                    ' Focus moved on to the list, which took the focused colour while the combo
                    ' went back to Window.
                    Assert.True(lst.Focused)
                    Assert.Equal(SystemColors.Info, lst.BackColor)
                    SendKeys.Send("{ENTER}")
                End Sub,
                Sub()
                    Assert.Equal(SystemColors.Window, lst.BackColor)
                    Assert.True(chl.Focused)
                    Assert.Equal(SystemColors.Info, chl.BackColor)
                    SendKeys.Send("{ENTER}")
                End Sub,
                Sub()
                    Assert.True(btn.Focused)
                    ' The last list also returned to Window once focus reached the button.
                    Assert.Equal(SystemColors.Window, chl.BackColor)
                End Sub)
    End Sub

    <Fact>
    Public Sub SySMaskedTextBoxCorrigeLaFechaAlSalirYPasaConEnter()
        ' No mask: under Mono a masked box raises no KeyPress, so Enter could not reach the control.
        Dim mtb As New SySMaskedTextBox With {.Text = "12/31/1999"}
        mtb.SyS.MinValue = "01/01/2000"
        mtb.SyS.MaxValue = "12/31/2030"
        ' Bounds and the replacement for text that is no date, all in month/day/year.
        mtb.SyS.NullValue = "06/15/2020"
        ' The setting reaches the masked box that cuts and copies.
        Assert.Equal(MaskFormat.IncludePromptAndLiterals, CType(mtb, MaskedTextBox).CutCopyMaskFormat)
        ' Reading through a MaskedTextBox reference gets the base property, so this checks that
        ' setting it through mtb changes the base value.
        mtb.CutCopyMaskFormat = MaskFormat.ExcludePromptAndLiterals
        Assert.Equal(MaskFormat.ExcludePromptAndLiterals, CType(mtb, MaskedTextBox).CutCopyMaskFormat)
        Dim btn As New Button
        Mostrar(Formulario(mtb, btn),
                Sub() mtb.Focus(),
                Sub()
                    Assert.Equal(SystemColors.Info, mtb.BackColor)
                    ' Entering the box selects all of its text.
                    Assert.Equal(mtb.Text.Length, mtb.SelectionLength)
                    btn.Focus()
                End Sub,
                Sub()
                    ' Leaving with 12/31/1999, which is before MinValue, replaced it with
                    ' MinValue.
                    Assert.Equal("01/01/2000", mtb.Text)
                    Assert.Equal(SystemColors.Window, mtb.BackColor)
                    mtb.Text = "01/01/2031"
                    mtb.Focus()
                End Sub,
                Sub() btn.Focus(),
                Sub()
                    ' 01/01/2031 is past MaxValue, so leaving set MaxValue.
                    Assert.Equal("12/31/2030", mtb.Text)
                    mtb.Text = "99/99/9999"
                    mtb.Focus()
                End Sub,
                Sub() btn.Focus(),
                Sub()
                    ' 99/99/9999 is no date, so leaving set NullValue.
                    Assert.Equal("06/15/2020", mtb.Text)
                    mtb.Focus()
                End Sub,
                Sub() SendKeys.Send("{ENTER}"),
                Sub()
                    ' Enter on a valid date moved focus to the button.
                    Assert.True(btn.Focused)
                    ' With AllowNullValue, Enter on text that is no date puts NullValue in and moves on.
                    mtb.SyS.AllowNullValue = True
                    mtb.Text = "x"
                    mtb.Focus()
                End Sub,
                Sub() SendKeys.Send("{ENTER}"),
                Sub()
                    Assert.True(btn.Focused)
                    Assert.Equal("06/15/2020", mtb.Text)
                    ' A date stays when AutoTab is off.
                    mtb.SyS.AutoTab = False
                    mtb.Text = "03/03/2021"
                    mtb.Focus()
                End Sub,
                Sub() SendKeys.Send("{ENTER}"),
                Sub() Assert.Equal("03/03/2021", mtb.Text))
    End Sub

    <Fact>
    Public Sub RadioButtonGroupAgregaYQuitaOpciones()
        Dim grupo As New RadioButtonGroup
        Dim op1 As New RadioGroupItem With {.Text = "Uno"}
        Dim op2 As New RadioGroupItem With {.Text = "Dos"}
        grupo.Items.Add(op1)
        grupo.Items.Add(op2)
        ' Items.Add parents each item in the group and stacks it below the previous one.
        Assert.Same(grupo, op2.Parent)
        Assert.True(op2.Top >= op1.Bottom)
        op1.Checked = True
        op2.Checked = True
        ' Items in one group are exclusive.
        Assert.False(op1.Checked)
        grupo.Items.Remove(op1)
        Assert.False(grupo.Items.Contains(op1))
        ' Removing an item also takes it out of the group's controls.
        Assert.Null(op1.Parent)
        Assert.Equal(1, grupo.Items.Count)
    End Sub

    <Fact>
    Public Sub RadioButtonGroupVerbosDeDiseno()
        ' A design surface with a Form as root provides a designer host. Components created
        ' through it are sited and get their designers, which supply the verbs.
        Dim surface As New DesignSurface(GetType(Form))
        Dim host As IDesignerHost = surface.GetService(GetType(IDesignerHost))
        Dim grupo As RadioButtonGroup = host.CreateComponent(GetType(RadioButtonGroup))
        CType(host.RootComponent, Form).Controls.Add(grupo)
        Dim verbos As DesignerVerbCollection = host.GetDesigner(grupo).Verbs

        verbos.Cast(Of DesignerVerb).First(Function(v) v.Text = "Add Item").Invoke()
        Assert.Equal(1, grupo.Items.Count)
        ' The Add Item verb adds one item and sites it in the designer.
        Assert.NotNull(grupo.Items(0).Site)

        Dim blnEditar As Boolean
        ' Armed before the Edit Items verb runs, since that verb opens frmEditItems modally.
        ' Clicking btnAceptar ends the dialog.
        EnDialogo(Of frmEditItems)(Sub(frm)
                                       blnEditar = True
                                       Buscar(Of Button)(frm, "btnAceptar").PerformClick()
                                   End Sub)
        verbos.Cast(Of DesignerVerb).First(Function(v) v.Text = "Edit Items").Invoke()
        Assert.True(blnEditar)
    End Sub

    <Fact>
    Public Sub ElneZaColTomaTextoDeNumeroEntero()
        Dim grilla As New ElneZa
        grilla.Col = "12"
        Assert.Equal("12", grilla.Col)
        ' In this test, Col takes only text that converts to an integer. Other text throws
        ' InvalidCastException and leaves the previous value.
        Assert.Throws(Of InvalidCastException)(Sub() grilla.Col = "doce")
        Assert.Equal("12", grilla.Col)
    End Sub

    <Fact>
    Public Sub MarcaAguaTomaSuDisenoAlCrearse()
        Dim marca As New MarcaAgua
        ' A new MarcaAgua already has its 150×20 size and Window back colour, before it is put on
        ' any form.
        Assert.Equal(New Size(150, 20), marca.Size)
        Assert.Equal(SystemColors.Window, marca.BackColor)
    End Sub
End Class
