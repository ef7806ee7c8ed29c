Imports QualaTra

' Example of the library: one form with its controls, filled and placed, to try each by hand.
Module Ejemplo
    Sub Main()
        Dim frm As New Form With {.Text = "QualaTra", .ClientSize = New Size(760, 520)}

        ' AllowUserToAddRows is off, so the grid holds only the three rows added below and no
        ' empty new-row line at the end.
        Dim grilla As New ElneZa With {.Location = New Point(8, 8), .Size = New Size(360, 130), .AllowUserToAddRows = False}
        grilla.Columns.Add("Texto", "Texto")
        grilla.Columns.Add("Numero", "Numero")
        grilla.Columns.Add("Fecha", "Fecha")
        ' The rows mix text, Integer or Double, and Date literals. VB date literals are
        ' month/day/year, so #1/2/2024# is January 2.
        grilla.Rows.Add("uno", 1, #1/2/2024#)
        grilla.Rows.Add("dos", 2.5, #3/4/2024#)
        grilla.Rows.Add("tres", 3, #5/6/2024#)
        Dim exportar As New ExportarDocumento
        ' The export writes into the system temp folder under the base name "ejemplo". In the
        ' tests, the extension follows the file type (salida.csv, salida.txt, salida.xml).
        exportar.SyS.Ruta = IO.Path.GetTempPath()
        exportar.SyS.NombreArchivo = "ejemplo"
        Dim btnExportar As New Button With {.Text = "Exportar...", .Location = New Point(8, 144), .Width = 100}
        ' True opens the export dialog, filled from exportar.SyS, instead of writing at once.
        ' Choices confirmed there are kept in SyS for the next click.
        AddHandler btnExportar.Click, Sub() exportar.Exportar(grilla, True)

        Dim dock As New DockManager With {.Location = New Point(8, 176), .Size = New Size(360, 120)}
        Dim frmUno As New Form With {.Name = "frmUno", .Text = "Uno"}
        frmUno.Controls.Add(New Label With {.Text = "Formulario uno", .Top = 20})
        Dim frmDos As New Form With {.Name = "frmDos", .Text = "Dos"}
        frmDos.Controls.Add(New Label With {.Text = "Formulario dos", .Top = 20})
        dock.Forms.Add(frmUno)
        dock.Forms.Add(frmDos)
        ' The index counts from 1, as in the tests, where ShowForm(2) with two forms shows the
        ' second one. So this shows frmUno.
        dock.ShowForm(1)

        Dim panel As New SySCollapsiblePanel With {.Location = New Point(384, 8), .Size = New Size(360, 90)}
        panel.SyS.Text = "Panel"
        ' Top 99 is panel's top plus its height plus one (8 + 90 + 1). The tests show collapsing
        ' and expanding keep the partner at exactly that gap below its panel.
        Dim socio As New SySCollapsiblePanel With {.Location = New Point(384, 99), .Size = New Size(360, 60)}
        socio.SyS.Text = "Panel asociado"
        panel.SyS.PartnerPanel = socio

        ' The group starts unchecked, so the TextBox inside stays disabled until the group's
        ' Checked is set.
        Dim grupo As New SySGroupBoxTF With {.Text = "Activo", .Location = New Point(8, 304), .Size = New Size(200, 80)}
        grupo.Controls.Add(New TextBox With {.Location = New Point(12, 36)})
        Dim chkA As New SySCheckBox With {.Name = "chkA", .Text = "Opción A", .Location = New Point(8, 392)}
        Dim chkB As New SySCheckBox With {.Name = "chkB", .Text = "Opción B", .Location = New Point(120, 392)}
        ' Both boxes share RadioGroupIndex 0, so they act as radio buttons: checking one unchecks
        ' the other.
        chkA.SyS.RadioGroupIndex = 0
        chkB.SyS.RadioGroupIndex = 0

        Dim combo As New GalveDex With {.Location = New Point(384, 240)}
        combo.Items.AddRange({"rojo", "verde", "azul"})
        Dim lista As New SySListBox With {.Location = New Point(384, 272), .Height = 60}
        lista.Items.AddRange({"uno", "dos", "tres"})
        Dim listaChequeo As New SySCheckedListBox With {.Location = New Point(520, 272), .Height = 60}
        listaChequeo.Items.AddRange({"uno", "dos", "tres"})
        Dim fecha As New SySMaskedTextBox With {.Mask = "00/00/0000", .Location = New Point(384, 344)}
        ' The bounds use month/day/year to match the mask. In the tests, leaving the box with a
        ' date outside them replaces it with the nearer bound.
        fecha.SyS.MinValue = "01/01/2000"
        fecha.SyS.MaxValue = "12/31/2030"

        Dim radios As New RadioButtonGroup With {.Location = New Point(520, 344), .Size = New Size(120, 60)}
        radios.Items.Add(New RadioGroupItem With {.Text = "Sí"})
        radios.Items.Add(New RadioGroupItem With {.Text = "No"})
        Dim marca As New MarcaAgua With {.Location = New Point(384, 420)}

        frm.Controls.AddRange({grilla, exportar, btnExportar, dock, panel, socio, grupo, chkA, chkB, combo, lista, listaChequeo, fecha, radios, marca})
        ' Run shows frm and keeps the message loop going until the form is closed.
        Application.Run(frm)
    End Sub
End Module
