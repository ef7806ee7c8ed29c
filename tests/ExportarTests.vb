Imports System.Globalization
Imports System.IO
Imports System.Xml.Linq
Imports QualaTra
Imports Xunit

''' <summary>
''' Exports tables and grids to CSV, text and Excel 2003 XML, and checks the written files line by
''' line or cell by cell.
''' </summary>
Public Class ExportarTests
    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test writes into a new random temp folder.
    ''' The empty-folder check after Cancel relies on that.
    ''' </summary>
    Private ReadOnly m_strCarpeta As String = NuevaCarpeta()
    ''' <summary>
    ''' SpreadsheetML 2003 namespace. ss + "Row" builds the qualified element names searched for
    ''' below.
    ''' </summary>
    Private ReadOnly ss As XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"

    Public Sub New()
        ' Invariant culture keeps number and date text the same on any machine.
        Threading.Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
    End Sub

    Private Function Tabla() As DataTable
        Dim dtb As New DataTable
        dtb.Columns.Add("Texto", GetType(String))
        dtb.Columns.Add("Numero", GetType(Integer))
        dtb.Columns.Add("Fecha", GetType(Date))
        dtb.Columns.Add("Nulo", GetType(String))
        ' Rows 1 and 3 hold DBNull in Nulo, to check that nulls export as empty cells.
        dtb.Rows.Add("uno", 7, #1/2/2024#, DBNull.Value)
        dtb.Rows.Add("dos", 8, #3/4/2024#, "x")
        dtb.Rows.Add("tres", 9, #5/6/2024#, DBNull.Value)
        Return dtb
    End Function

    Private Function Grilla() As DataGridView
        ' No new-row line, so the grid has exactly the table's three rows.
        Dim dgv As New DataGridView With {.AllowUserToAddRows = False}
        Dim dtb As DataTable = Tabla()
        For Each col As DataColumn In dtb.Columns
            dgv.Columns.Add(col.ColumnName, col.ColumnName)
        Next
        For Each fila As DataRow In dtb.Rows
            ' ItemArray gives the row's values in column order, matching the grid columns added
            ' above.
            dgv.Rows.Add(fila.ItemArray)
        Next
        Return dgv
    End Function

    Private Function Exportador(ByVal tipo As ExportarDocumento.Tipos, ByVal separador As ExportarDocumento.TipoSeparador) As ExportarDocumento
        Dim exp As New ExportarDocumento
        exp.SyS.Ruta = m_strCarpeta
        exp.SyS.NombreArchivo = "salida"
        exp.SyS.TipoArchivo = tipo
        exp.SyS.Separador = separador
        ' With yyyy-MM-dd, #1/2/2024# (January 2) is written as 2024-01-02.
        exp.SyS.FormatoFecha = "yyyy-MM-dd"
        Return exp
    End Function

    Private Function Lineas(ByVal strArchivo As String) As String()
        ' Files are named from NombreArchivo "salida" plus the extension of the chosen type.
        Return File.ReadAllLines(Path.Combine(m_strCarpeta, strArchivo))
    End Function

    <Fact>
    Public Sub TablaACsvConSeparadorDelimitadorYFilas()
        Dim exp As ExportarDocumento = Exportador(ExportarDocumento.Tipos.csv, ExportarDocumento.TipoSeparador.Coma)
        exp.SyS.DelimitadorTexto = """"
        exp.Exportar(Tabla(), False)
        ' Every value, the number included, is wrapped in the delimiter. A null becomes an empty
        ' pair of delimiters, and the header row is not written.
        Assert.Equal({"""uno"",""7"",""2024-01-02"",""""", """dos"",""8"",""2024-03-04"",""x""", """tres"",""9"",""2024-05-06"","""""}, Lineas("salida.csv"))

        exp.SyS.Separador = ExportarDocumento.TipoSeparador.Otro
        exp.SyS.SeparadorPersonalizado = "||"
        exp.SyS.DelimitadorTexto = ""
        exp.SyS.TipoArchivo = ExportarDocumento.Tipos.txt
        ' With TodasFilas off and the range left as Exportador set it, the assertion still expects
        ' all three rows.
        exp.SyS.TodasFilas = False
        exp.Exportar(Tabla(), False)
        Assert.Equal({"uno||7||2024-01-02||", "dos||8||2024-03-04||x", "tres||9||2024-05-06||"}, Lineas("salida.txt"))
    End Sub

    <Fact>
    Public Sub GrillaATxtAnchoFijo()
        Dim exp As ExportarDocumento = Exportador(ExportarDocumento.Tipos.txt, ExportarDocumento.TipoSeparador.AnchoFijo)
        exp.Exportar(Grilla(), False)
        ' Fixed width here joins values with nothing between them: "uno" + "7" + "2024-01-02"
        ' gives "uno72024-01-02". A null adds nothing.
        Assert.Equal({"uno72024-01-02", "dos82024-03-04x", "tres92024-05-06"}, Lineas("salida.txt"))
    End Sub

    ' Returns the workbook's header cells and the cells of its first data row.
    Private Function Celdas(ByVal fuente As Object) As XElement()()
        ' The xml2003 type writes salida.xml.
        Dim exp As ExportarDocumento = Exportador(ExportarDocumento.Tipos.xml2003, ExportarDocumento.TipoSeparador.Coma)
        exp.Exportar(fuente, False)
        Dim xdoc As XDocument = XDocument.Load(Path.Combine(m_strCarpeta, "salida.xml"))
        Dim filas = xdoc.Descendants(ss + "Row").ToArray()
        ' Four rows: the header plus three data rows.
        Assert.Equal(4, filas.Length)
        Return {filas(0).Elements(ss + "Cell").ToArray(), filas(1).Elements(ss + "Cell").ToArray()}
    End Function

    Private Sub Celda(ByVal celda As XElement, ByVal tipo As String, ByVal estilo As String, ByVal valor As String)
        Assert.Equal(tipo, celda.Element(ss + "Data").Attribute(ss + "Type").Value)
        ' CStr of a missing attribute gives Nothing, so passing Nothing as estilo asserts that the
        ' cell has no StyleID.
        Assert.Equal(estilo, CStr(celda.Attribute(ss + "StyleID")))
        Assert.Equal(valor, celda.Element(ss + "Data").Value)
    End Sub

    <Fact>
    Public Sub TablaAExcel2003()
        Dim c As XElement()() = Celdas(Tabla())
        Assert.Equal("Texto", c(0)(0).Value.Trim())
        ' In this test, text cells use style s67, numbers no style, and table dates s71. A null
        ' becomes an empty String cell.
        Celda(c(1)(0), "String", "s67", "uno")
        Celda(c(1)(1), "Number", Nothing, "7")
        Celda(c(1)(2), "DateTime", "s71", "2024-01-02T00:00:00.000")
        Celda(c(1)(3), "String", "s67", "")
    End Sub

    <Fact>
    Public Sub GrillaAExcel2003()
        Dim dgv As DataGridView = Grilla()
        ' Characters that XML must escape, to check the header survives the round trip.
        dgv.Columns(3).HeaderText = "Nulo <&>"
        Dim c As XElement()() = Celdas(dgv)
        ' Grid headers come out upper-cased, and "<&>" reads back unchanged after XML escaping.
        Assert.Equal("TEXTO", c(0)(0).Value)
        Assert.Equal("NULO <&>", c(0)(3).Value)
        Celda(c(1)(0), "String", "s67", "uno")
        Celda(c(1)(1), "Number", Nothing, "7")
        ' A date from a grid gets style s69, where the same date from a table got s71.
        Celda(c(1)(2), "DateTime", "s69", "2024-01-02T00:00:00.000")
    End Sub

    <Fact>
    Public Sub Excel2003_TiposSegunElTexto()
        Dim dtb As New DataTable
        For intCol As Integer = 0 To 3
            ' Columns added without a type are String, so the cell type below is chosen from the
            ' text alone.
            dtb.Columns.Add("c" & intCol)
        Next
        dtb.Columns.Add("c&4")
        dtb.Rows.Add("0123", "1.234.567", "10:30:00", "<a&b>", "12345678.91")
        ' Two empty rows bring the total to the four rows Celdas requires.
        dtb.Rows.Add() : dtb.Rows.Add()
        Dim c As XElement()() = Celdas(dtb)
        Assert.Equal("c&4", c(0)(4).Value)
        ' Type by text: "12345678.91" is a Number. "0123" keeps its leading zero as String.
        ' "1.234.567" with two dots stays String. "10:30:00" becomes a DateTime on 1899-12-31 with
        ' style s70.
        Celda(c(1)(4), "Number", Nothing, "12345678.91")
        Celda(c(1)(0), "String", "s67", "0123")
        Celda(c(1)(1), "String", "s67", "1.234.567")
        Celda(c(1)(2), "DateTime", "s70", "1899-12-31T10:30:00.000")
        Celda(c(1)(3), "String", "s67", "<a&b>")
    End Sub

    <Fact>
    Public Sub DialogoExportaSegunSusOpcionesYCancelarNoEscribe()
        Dim exp As ExportarDocumento = Exportador(ExportarDocumento.Tipos.csv, ExportarDocumento.TipoSeparador.Coma)
        Dim blnComa, blnOtroActivo As Boolean
        Dim strTipo As String = Nothing
        ' Armed before Exportar, which with True opens frmExportar modally. The steps change the
        ' choices and click Exportar.
        EnDialogo(Of frmExportar)(Sub(frm)
                                      blnComa = Buscar(Of CheckBox)(frm, "chkComa").Checked
                                      ' The dialog opens filled from the current settings: Coma
                                      ' checked and type csv.
                                      strTipo = Buscar(Of ComboBox)(frm, "cboTipoArchivo").Text
                                      ' Index 1 selects txt, as the later check of TipoArchivo
                                      ' shows.
                                      Buscar(Of ComboBox)(frm, "cboTipoArchivo").SelectedIndex = 1
                                      Buscar(Of CheckBox)(frm, "chkOtroSeparador").Checked = True
                                      ' Checking Otro enables the custom separator box.
                                      blnOtroActivo = Buscar(Of TextBox)(frm, "txtSeparadorPersonalizado").Enabled
                                      Buscar(Of TextBox)(frm, "txtSeparadorPersonalizado").Text = "|"
                                      Buscar(Of RadioButton)(frm, "rbtSeleccion").Checked = True
                                      ' Starting at row 2, the output begins at "dos", so row
                                      ' numbers count from 1. The last row still comes out.
                                      Buscar(Of NumericUpDown)(frm, "nupDesde").Value = 2
                                      Buscar(Of Button)(frm, "btnExportar").PerformClick()
                                  End Sub)
        exp.Exportar(Tabla(), True)

        Assert.True(blnComa)
        Assert.Equal("csv", strTipo)
        Assert.True(blnOtroActivo)
        Assert.Equal({"dos|8|2024-03-04|x", "tres|9|2024-05-06|"}, Lineas("salida.txt"))
        ' The dialog's choices were written back into exp.SyS.
        Assert.Equal(ExportarDocumento.Tipos.txt, exp.SyS.TipoArchivo)
        Assert.Equal(ExportarDocumento.TipoSeparador.Otro, exp.SyS.Separador)
        Assert.Equal("|", exp.SyS.SeparadorPersonalizado)
        Assert.False(exp.SyS.TodasFilas)

        ' The file is removed so that an empty folder after Cancel proves nothing was written.
        File.Delete(Path.Combine(m_strCarpeta, "salida.txt"))
        Dim blnOtro As Boolean
        EnDialogo(Of frmExportar)(Sub(frm)
                                      ' The dialog reopens with Otro checked, taken from the kept
                                      ' settings.
                                      blnOtro = Buscar(Of CheckBox)(frm, "chkOtroSeparador").Checked
                                      Buscar(Of Button)(frm, "btnCancelar").PerformClick()
                                  End Sub)
        exp.Exportar(Tabla(), True)
        Assert.True(blnOtro)
        Assert.Empty(Directory.GetFiles(m_strCarpeta))

        ' An empty table opens the dialog too.
        Dim blnAbierto As Boolean
        EnDialogo(Of frmExportar)(Sub(frm) blnAbierto = True)
        ' Clone copies the columns but no rows, so the table is empty.
        exp.Exportar(Tabla().Clone(), True)
        Assert.True(blnAbierto)
    End Sub

    <Fact>
    Public Sub Eventos_AntesYDespuesDeExportarYSinDespuesAlFallar()
        Dim eventos As New List(Of String)
        Dim exp As ExportarDocumento = Exportador(ExportarDocumento.Tipos.csv, ExportarDocumento.TipoSeparador.Coma)
        AddHandler exp.BeforeExport, Sub() eventos.Add("antes")
        ' Records whether the file already exists when AfterExport fires.
        AddHandler exp.AfterExport, Sub() eventos.Add("despues " & File.Exists(Path.Combine(m_strCarpeta, "salida.csv")))
        exp.Exportar(Grilla(), False)
        Assert.Equal({"antes", "despues True"}, eventos)

        eventos.Clear()
        ' A folder that does not exist makes the write fail.
        exp.SyS.Ruta = Path.Combine(m_strCarpeta, "no existe")
        ' Closes the first form that appears, the error message the failure shows, so the test
        ' does not block.
        EnDialogo(Of Form)(Sub(frm) frm.Close())
        exp.Exportar(Grilla(), False)
        ' After a failure only BeforeExport fired; AfterExport did not.
        Assert.Equal({"antes"}, eventos)
    End Sub
End Class
