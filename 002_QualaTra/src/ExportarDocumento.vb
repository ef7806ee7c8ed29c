' Exports the rows of a DataGridView or DataTable either to a delimited text file or to an Excel
' 2003 XML Spreadsheet file. A caller passes the source to one of the Exportar overloads. That
' overload stores the source in m_Objeto, resets the row range in the shared Propiedades settings,
' and then either opens frmExportar filled from those settings or goes straight to
' ExportarSinCajaDialogo. ExportarSinCajaDialogo picks one of four writers by TipoArchivo and by
' the runtime type of the source. Each writer raises BeforeExport, writes the file through a
' StreamWriter, and on success closes it, raises AfterExport and returns True; on an exception it
' shows the message and returns False. The XML writers send each non-empty cell through
' f_strOrganizarDatos, which types and styles it, while Propiedades rebuilds the output path
' whenever the folder, name or file type changes.
Imports QualaTra.pg

Partial Public Class ExportarDocumento
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' File types held in TipoArchivo. The value selects the writer in ExportarSinCajaDialogo and
    ''' the extension in AsignarNombreRutaArchivo: csv and txt share the delimited writers and
    ''' differ only in ".csv" versus ".txt", while xml2003 gives ".xml".
    ''' </summary>
    Public Enum Tipos As Integer
        csv = 0
        txt = 1
        xml2003 = 2
    End Enum
    ''' <summary>
    ''' Field separators for the delimited writers. Coma, PuntoComa, Tabulador and Espacio map to
    ''' fixed strings, and Otro uses SeparadorPersonalizado. The writers give AnchoFijo an empty
    ''' separator, so its fields are joined with nothing between them but the text delimiter.
    ''' </summary>
    Public Enum TipoSeparador As Integer
        Tabulador = 0
        Coma = 1
        PuntoComa = 2
        Espacio = 3
        Otro = 4
        AnchoFijo = 5
    End Enum
    ''' <summary>
    ''' Raised first thing in every writer, before the file is opened, so a handler runs even when
    ''' the export then fails.
    ''' </summary>
    Public Event BeforeExport(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Raised only after the file has been closed on the success path, so a handler can read the
    ''' finished file; a failed export never raises it.
    ''' </summary>
    Public Event AfterExport(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Declared without a type, so it holds whatever source the last Exportar call received. Every
    ''' reader tests it with TypeOf or casts it, and a source of any other type makes
    ''' ExportarSinCajaDialogo write nothing.
    ''' </summary>
    Friend m_Objeto
    ''' <summary>
    ''' The one settings object read by the dialog setup and by all four writers; the SyS setter can
    ''' swap in another instance.
    ''' </summary>
    Dim m_SyS As New Propiedades
    Public Sub New()

        InitializeComponent()


    End Sub
    ''' <summary>
    ''' Content visibility makes the designer serialize the properties inside the Propiedades object
    ''' rather than the reference itself, and the Category attribute groups it under that heading in
    ''' the property grid.
    ''' </summary>
    <System.ComponentModel.Category("Propiedades SyS"), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
       Public Property SyS() As Propiedades
        Get
            Return m_SyS
        End Get
        Set(ByVal value As Propiedades)
            m_SyS = value
        End Set
    End Property
    ''' <summary>
    ''' Copies every setting into the controls of a new frmExportar, fills its grid with a copy of
    ''' the source, and shows it modally. This method does nothing after the dialog closes.
    ''' </summary>
    Private Sub ExportarCajaDialogo()

        Dim frm As New frmExportar
        With frm
            .g_Exportar = Me
            .txtRuta.Text = m_SyS.Ruta
            f_intEncontrarCombo(.cboTipoArchivo, m_SyS.TipoArchivo, 0)
            .txtNombreArchivo.Text = m_SyS.NombreArchivo


            ' The two radio buttons are set as opposites from the single TodasFilas flag.
            .rbtTodo.Checked = m_SyS.TodasFilas
            .rbtSeleccion.Checked = Not m_SyS.TodasFilas
            ' Maximum is set before Value because a NumericUpDown rejects a Value above its
            ' Maximum. Math.Max keeps DesdeFila 1 in range when an empty source gives HastaFila 0.
            .nupDesde.Maximum = Math.Max(m_SyS.HastaFila, m_SyS.DesdeFila)
            .nupDesde.Value = m_SyS.DesdeFila
            .nupHasta.Maximum = m_SyS.HastaFila
            .nupHasta.Value = m_SyS.HastaFila
            ' In fixed-width mode only that radio button is set; the separator check boxes, the
            ' custom separator text and the delimiter combo keep whatever the form already shows.
            If m_SyS.Separador = TipoSeparador.AnchoFijo Then
                .rbtAnchoFijo.Checked = True
            Else
                .rbtSeparadoPor.Checked = True
                ' Each check box comes from an equality test against Separador, so at most one of
                ' the five starts checked.
                .chkPuntoComa.Checked = m_SyS.Separador = TipoSeparador.PuntoComa
                .chkComa.Checked = m_SyS.Separador = TipoSeparador.Coma
                .chkTabulador.Checked = m_SyS.Separador = TipoSeparador.Tabulador
                .chkEspacio.Checked = m_SyS.Separador = TipoSeparador.Espacio
                .chkOtroSeparador.Checked = m_SyS.Separador = TipoSeparador.Otro
                .txtSeparadorPersonalizado.Text = m_SyS.SeparadorPersonalizado
                ActDes(.txtSeparadorPersonalizado, .chkOtroSeparador.CheckState = CheckState.Checked, Nothing, "Vacio", "Vacio")
                .cboDelimitadorTexto.Text = m_SyS.DelimitadorTexto
            End If
            ' The date format is copied in both separator modes.
            .txtFormatoFecha.Text = m_SyS.FormatoFecha

            ' A DataGridView is tested first; a source of neither type leaves the form's grid
            ' empty.
            If TypeOf m_Objeto Is DataGridView Then
                LlenarDataGridView(frm)
            Else
                If TypeOf m_Objeto Is DataTable Then
                    LlenarDataTable(frm)
                End If
            End If

            ' Blocks until the form closes, so anything the form triggers runs while this call is
            ' still on the stack.
            .ShowDialog()
        End With

    End Sub
    ''' <summary>
    ''' Builds the dialog's preview grid from a DataTable. The column name serves as both key and
    ''' header, and every row is copied cell by cell. Columns are made NotSortable so the user
    ''' cannot reorder the preview, which keeps preview row numbers equal to the source row indices
    ''' the writers use.
    ''' </summary>
    Private Sub LlenarDataTable(ByVal frm As frmExportar)
        ' The implicit cast depends on the caller having already checked TypeOf m_Objeto Is
        ' DataTable.
        Dim dtb As DataTable = m_Objeto

        Cursor.Current = Cursors.WaitCursor
        Dim c As Integer = 0
        Dim f As Integer
        For c = 0 To dtb.Columns.Count - 1
            With frm.dgv
                ' Columns are appended in source order, so the preview column c matches source
                ' column c only when the preview grid starts with no columns.
                .Columns.Add(dtb.Columns(c).ColumnName, dtb.Columns(c).ColumnName)
                .Columns(c).SortMode = DataGridViewColumnSortMode.NotSortable
            End With
        Next
        For f = 0 To dtb.Rows.Count - 1
            ' Rows.Add adds one empty row; the index f is then used to reach it, which needs the
            ' preview to have started with no rows.
            frm.dgv.Rows.Add()
            For c = 0 To dtb.Columns.Count - 1
                With frm.dgv.Rows(f).Cells(c)
                    ' Values are copied as objects, so a DBNull item stays DBNull in the preview
                    ' cell.
                    .Value = dtb.Rows(f)(c)
                End With
            Next
        Next

    End Sub
    ''' <summary>
    ''' Same copy as LlenarDataTable, but the key comes from the source column Name and the header
    ''' from HeaderText, so the preview shows the captions the user sees.
    ''' </summary>
    Private Sub LlenarDataGridView(ByVal frm As frmExportar)
        Dim dgv As DataGridView = m_Objeto

        Cursor.Current = Cursors.WaitCursor
        Dim c As Integer = 0
        Dim f As Integer
        For c = 0 To dgv.ColumnCount - 1
            With frm.dgv
                .Columns.Add(dgv.Columns(c).Name, dgv.Columns(c).HeaderText)
                .Columns(c).SortMode = DataGridViewColumnSortMode.NotSortable
            End With
        Next
        For f = 0 To dgv.RowCount - 1
            frm.dgv.Rows.Add()
            For c = 0 To dgv.ColumnCount - 1
                With frm.dgv.Rows(f).Cells(c)
                    .Value = dgv.Rows(f).Cells(c).Value
                End With
            Next
        Next

    End Sub
    ''' <summary>
    ''' Resets the range to the full row count on every call, so a range chosen for an earlier
    ''' source never carries over; TodasFilas is not reset. A grid with 25 rows gives DesdeFila 1
    ''' and HastaFila 25.
    ''' </summary>
    Public Sub Exportar(ByVal DataGridView As DataGridView, ByVal MostrarCuadroDialogo As Boolean)
        m_Objeto = DataGridView
        m_SyS.DesdeFila = 1
        m_SyS.HastaFila = DataGridView.RowCount
        If MostrarCuadroDialogo Then
            ExportarCajaDialogo()
        Else
            ExportarSinCajaDialogo()
        End If
    End Sub
    ''' <summary>
    ''' DataTable overload with the same flow; HastaFila comes from Rows.Count.
    ''' </summary>
    Public Sub Exportar(ByVal DataTable As DataTable, ByVal MostrarCuadroDialogo As Boolean)
        m_Objeto = DataTable
        m_SyS.DesdeFila = 1
        m_SyS.HastaFila = DataTable.Rows.Count
        If MostrarCuadroDialogo Then
            ExportarCajaDialogo()
        Else
            ExportarSinCajaDialogo()
        End If
    End Sub
    ''' <summary>
    ''' Dispatches on TipoArchivo and then on the runtime type of m_Objeto, and returns the writer's
    ''' result. When the type is outside the enum or the source is of neither type, no writer runs,
    ''' no event is raised and the function returns its default False.
    ''' </summary>
    Friend Function ExportarSinCajaDialogo() As Boolean
        Select Case m_SyS.TipoArchivo
            Case Tipos.csv, Tipos.txt
                If TypeOf m_Objeto Is DataGridView Then
                    ExportarSinCajaDialogo = f_blnExportarDataGridViewCsvTxt()
                Else
                    If TypeOf m_Objeto Is DataTable Then
                        ExportarSinCajaDialogo = f_blnExportarDataTableCsvTxt()
                    End If
                End If
            Case Tipos.xml2003
                If TypeOf m_Objeto Is DataGridView Then
                    ExportarSinCajaDialogo = f_blnExportarDataGridViewXMLExcel2003()
                Else
                    If TypeOf m_Objeto Is DataTable Then
                        ExportarSinCajaDialogo = f_blnExportarDataTableXMLExcel2003()
                    End If
                End If
        End Select
    End Function

    ''' <summary>
    ''' Pins the control to the top-left corner at the size of its background image on every resize.
    ''' This reads BackgroundImage, so an image must be set.
    ''' </summary>
    Private Sub exportar_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.SetBounds(0, 0, Me.BackgroundImage.Width, Me.BackgroundImage.Height)
    End Sub

    ''' <summary>
    ''' At run time the control hides itself and is used only through its methods; it stays visible
    ''' in the designer so it can be selected there.
    ''' </summary>
    Private Sub exportar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Me.DesignMode Then
            Me.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Writes the grid as delimited text, one line per row. Each cell is wrapped in
    ''' DelimitadorTexto and followed by the separator, and the last separator is cut off. With Coma
    ''' and a delimiter of one quote, the row A, 5 builds "A","5", and then loses the final comma.
    ''' </summary>
    Friend Function f_blnExportarDataGridViewCsvTxt() As Boolean
        RaiseEvent BeforeExport(Me, New System.EventArgs)
        Dim intRow As Integer = 0
        Dim intCol As Integer = 0
        Dim intDesdeFila As Integer = 0
        Dim intHastaFila As Integer = 0
        Dim intMaxCol As Integer = 0
        Dim strFila As String = ""
        Dim SW As IO.StreamWriter = Nothing
        Dim dgv As DataGridView = CType(m_Objeto, DataGridView)
        Dim strSeparador As String = ""
        ' Builds the separator string from the enum. AnchoFijo has no body, so it keeps the empty
        ' string set just above.
        Select Case m_SyS.Separador
            Case TipoSeparador.AnchoFijo
            Case TipoSeparador.Coma
                strSeparador = ","
            Case TipoSeparador.Espacio
                strSeparador = " "
            Case TipoSeparador.PuntoComa
                strSeparador = ";"
            Case TipoSeparador.Tabulador
                strSeparador = vbTab
            Case TipoSeparador.Otro
                strSeparador = m_SyS.SeparadorPersonalizado
        End Select
        Try
            ' Append is False, so an existing file is overwritten. The writer uses the system's
            ' default text encoding.
            SW = New IO.StreamWriter(m_SyS.RutaNombreArchivo, False, System.Text.Encoding.Default)
            intMaxCol = dgv.ColumnCount - 1
            ' With TodasFilas the range is the whole grid, starting at index 0. Otherwise
            ' DesdeFila and HastaFila are row numbers from 1, as the dialog shows them, with
            ' both ends included.
            If m_SyS.TodasFilas Then
                ' With all rows, the range is 0 to RowCount - 1; an empty grid gives 0 to -1, so
                ' no line is written but the empty file is still created and True is returned.
                intHastaFila = dgv.RowCount - 1
            ElseIf Not m_SyS.TodasFilas Then
                ' DesdeFila 3 and HastaFila 5 give indices 2 to 4, which writes three lines.
                intDesdeFila = m_SyS.DesdeFila - 1
                intHastaFila = m_SyS.HastaFila - 1
            End If
            ' When HastaFila is below DesdeFila, the loop runs zero times and the file is left
            ' empty.
            For intRow = intDesdeFila To intHastaFila
                strFila = "" 'Inicializo la variable
                For intCol = 0 To intMaxCol
                    With dgv.Rows(intRow).Cells(intCol)
                        ' A cell with no value still gets a pair of delimiters, so every line
                        ' keeps the same field count. A DBNull value fails IsDate and its ToString
                        ' is empty, so it produces the same empty field.
                        If .Value Is Nothing Then
                            strFila &= m_SyS.DelimitadorTexto & "" & m_SyS.DelimitadorTexto & strSeparador
                        Else
                            ' IsDate is true for Date values and for text the current culture
                            ' parses as a date. The value goes through its ToString, back to Date,
                            ' and is then rewritten with FormatoFecha; under the default
                            ' dd/MM/yyyy, any time part is dropped.
                            If IsDate(.Value) Then
                                strFila &= m_SyS.DelimitadorTexto & Format(CType(.Value.ToString, Date), m_SyS.FormatoFecha) & m_SyS.DelimitadorTexto & strSeparador
                            Else
                                ' Other values use ToString, so numbers come out in the current
                                ' culture's format.
                                strFila &= m_SyS.DelimitadorTexto & .Value.ToString & m_SyS.DelimitadorTexto & strSeparador
                            End If
                        End If

                    End With


                Next
                ' Removes the trailing separator. With AnchoFijo the separator length is 0, so the
                ' line is written unchanged. With no columns and a non-empty separator, the start
                ' index is negative, Remove throws, and the Catch handles it.
                SW.WriteLine(strFila.Remove(strFila.Length - strSeparador.Length, strSeparador.Length))
                ' Flushing after each line means rows already written stay in the file if a later
                ' row throws.
                SW.Flush()
            Next
            ' The file is closed before AfterExport so a handler sees it complete.
            SW.Close()
            RaiseEvent AfterExport(Me, New System.EventArgs)
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            ' SW is still Nothing when the constructor itself failed, such as for a bad path;
            ' otherwise the partly written file is closed and kept.
            If SW IsNot Nothing Then SW.Close()
            Return False
        End Try

    End Function
    ''' <summary>
    ''' DataTable version of the delimited writer. It has the same range rules, the same separators
    ''' and the same trailing-separator cut, but reads values through DataRow.Item.
    ''' </summary>
    Friend Function f_blnExportarDataTableCsvTxt() As Boolean
        RaiseEvent BeforeExport(Me, New System.EventArgs)
        Dim intRow As Integer = 0
        Dim intCol As Integer = 0
        Dim intDesdeFila As Integer = 0
        Dim intHastaFila As Integer = 0
        Dim intMaxCol As Integer = 0
        Dim strFila As String = ""
        Dim SW As IO.StreamWriter = Nothing
        Dim dtb As DataTable = CType(m_Objeto, DataTable)
        Dim strSeparador As String = ""
        Select Case m_SyS.Separador
            Case TipoSeparador.AnchoFijo
            Case TipoSeparador.Coma
                strSeparador = ","
            Case TipoSeparador.Espacio
                strSeparador = " "
            Case TipoSeparador.PuntoComa
                strSeparador = ";"
            Case TipoSeparador.Tabulador
                strSeparador = vbTab
            Case TipoSeparador.Otro
                strSeparador = m_SyS.SeparadorPersonalizado
        End Select

        Try
            SW = New IO.StreamWriter(m_SyS.RutaNombreArchivo, False, System.Text.Encoding.Default)
            intMaxCol = dtb.Columns.Count - 1
            ' The range logic matches the grid writer: the whole table from index 0, or one-based
            ' DesdeFila to HastaFila inclusive.
            If m_SyS.TodasFilas Then
                intHastaFila = dtb.Rows.Count - 1
            ElseIf Not m_SyS.TodasFilas Then
                intDesdeFila = m_SyS.DesdeFila - 1
                intHastaFila = m_SyS.HastaFila - 1
            End If
            For intRow = intDesdeFila To intHastaFila
                strFila = "" 'Inicializo la variable
                For intCol = 0 To intMaxCol
                    With dtb.Rows(intRow)
                        ' DataRow.Item returns DBNull.Value for a null field rather than Nothing.
                        If .Item(intCol) Is Nothing Then
                            strFila &= m_SyS.DelimitadorTexto & "" & m_SyS.DelimitadorTexto & strSeparador
                        Else
                            If IsDate(.Item(intCol)) Then
                                ' Unlike the grid writer, the item is cast to Date directly rather
                                ' than through its ToString; a text item that IsDate accepts is
                                ' parsed by the cast.
                                strFila &= m_SyS.DelimitadorTexto & Format(CType(.Item(intCol), Date), m_SyS.FormatoFecha) & m_SyS.DelimitadorTexto & strSeparador
                            Else
                                ' The item is joined with the late-bound & operator instead of
                                ' ToString, so the value is converted by VB's own rules for the
                                ' current culture.
                                strFila = strFila & m_SyS.DelimitadorTexto & .Item(intCol) & m_SyS.DelimitadorTexto & strSeparador
                            End If
                        End If
                    End With
                Next
                ' Same trailing-separator removal and zero-column behaviour as the grid writer.
                SW.WriteLine(strFila.Remove(strFila.Length - strSeparador.Length, strSeparador.Length))
                SW.Flush()
            Next
            SW.Close()
            RaiseEvent AfterExport(Me, New System.EventArgs)
            Return True
        Catch ex As Exception
            ' Like the grid writer, this one shows the error text to the user before
            ' returning False.
            MsgBox(ex.Message)
            If SW IsNot Nothing Then SW.Close()
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Escapes the five XML predefined entities so cell and header text cannot break the markup.
    ''' The text a&lt;b &amp; "c" becomes a&amp;lt;b &amp;amp; &amp;quot;c&amp;quot;.
    ''' </summary>
    Private Function ReemplazarValoresXML(ByVal Cadena As String) As String
        Dim cComilla As Char = ControlChars.Quote
        ReemplazarValoresXML = Cadena
        ' The ampersand is replaced first so the entities added by the later replacements are
        ' not escaped a second time: "<" becomes "&lt;", not "&amp;lt;".
        ReemplazarValoresXML = Replace(ReemplazarValoresXML, "&", "&amp;")
        ReemplazarValoresXML = Replace(ReemplazarValoresXML, "<", "&lt;")
        ReemplazarValoresXML = Replace(ReemplazarValoresXML, ">", "&gt;")
        ReemplazarValoresXML = Replace(ReemplazarValoresXML, cComilla, "&quot;")
        ReemplazarValoresXML = Replace(ReemplazarValoresXML, "'", "&apos;")
    End Function
    ''' <summary>
    ''' Counts characters removed when every match is deleted. For a one-character search this is
    ''' the number of occurrences, but for "pm" in "9:30 pm" it gives 2, not 1. Callers only test
    ''' against zero, so that is enough. VB Replace compares binary by default, so the match is
    ''' case-sensitive.
    ''' </summary>
    Private Function f_intTotalCaracterRepetido(ByVal Cadena As String, ByVal CaracterBuscar As String) As Integer
        Return Len(Cadena) - Len(Replace(Cadena, CaracterBuscar, Nothing))
    End Function
    ''' <summary>
    ''' Turns one trimmed cell text into a single indented Cell element. It tries numeric first,
    ''' then date, then falls back to text, and picks both ss:Type and a style ID from the workbook
    ''' header. The style IDs are s67 for plain text, s68 for Medium Time, s69 for General Date, s70
    ''' for Short Time, s71 for Short Date and s72 for Currency.
    ''' </summary>
    Private Function f_strOrganizarDatos(ByVal Datos) As String
        Dim cComilla As Char = ControlChars.Quote
        Dim Texto As String = ""
        Dim Celda As String
        Dim Tipo As String = "String"
        Dim Style As String
        Dim TotalPuntos, TotalComas, TotalPesos, TotalBarras, TotalAM, TotalPM As Integer
        Style = "s67"
        Texto = Trim(Datos)
        ' IsNumeric accepts any text VB can convert to a number, which can include a currency
        ' symbol or group separators. The counts below tell those forms apart.
        If IsNumeric(Texto) Then
            TotalPuntos = 0 : TotalComas = 0 : TotalPesos = 0
            TotalPuntos = f_intTotalCaracterRepetido(Texto, ".")
            TotalComas = f_intTotalCaracterRepetido(Texto, ",")
            TotalPesos = f_intTotalCaracterRepetido(Texto, "$")
            Tipo = "Number"
            ' More than one "." or "," is written as text, so "1,234,567" keeps its exact
            ' characters in a String cell.
            If TotalPuntos > 1 Or TotalComas > 1 Then
                Style = "s67" : Tipo = "String"
                Texto = ReemplazarValoresXML(Texto)
                Celda = "                <Cell ss:StyleID=" & cComilla & Style & cComilla & "><Data ss:Type=" & cComilla & Tipo & cComilla & ">" & Texto & "</Data></Cell>"
            ElseIf TotalPesos >= 1 Then
                Style = "s72"
                If Int(Texto) <> Texto Then
                    ' Rounds to two decimals and normalises the decimal mark to "." for the
                    ' XML. Example: 1234.567 gives "1,234.57" with N2, CDbl reads it back as
                    ' 1234.57, and a comma-decimal culture's "1234,57" becomes "1234.57".
                    Texto = CDbl(Format(CDbl(Texto), "N2"))
                    Texto = Replace(Texto, ",", ".")
                End If

                ' The "$" and the spaces are stripped after escaping, so the Data element holds
                ' only the number, and the Currency style adds the symbol back when Excel shows
                ' it.
                Texto = ReemplazarValoresXML(Texto)
                Texto = Replace(Texto, "$", "").Trim
                Texto = Replace(Texto, " ", "").Trim
                Celda = "                <Cell ss:StyleID=" & cComilla & Style & cComilla & "><Data ss:Type=" & cComilla & Tipo & cComilla & ">" & Texto & "</Data></Cell>"
            ElseIf Mid(Texto, 1, 1) = "0" Then
                Style = "s67" : Tipo = "String"
                Texto = ReemplazarValoresXML(Texto)
                Celda = "                <Cell ss:StyleID=" & cComilla & Style & cComilla & "><Data ss:Type=" & cComilla & Tipo & cComilla & ">" & Texto & "</Data></Cell>"
            ElseIf Int(Texto) <> Texto Then
                ' Assigning the Double to the String variable converts it with the current
                ' culture, which is why the comma is replaced on the next line.
                Texto = CDbl(Format(CDbl(Texto), "N2"))
                Texto = Replace(Texto, ",", ".")
                Texto = Replace(Texto, " ", "").Trim
                Celda = "                <Cell><Data ss:Type=" & cComilla & Tipo & cComilla & ">" & Texto & "</Data></Cell>"
            ElseIf Int(Texto) = Texto Then
                Texto = Replace(Texto, " ", "").Trim
                Celda = "                <Cell><Data ss:Type=" & cComilla & Tipo & cComilla & ">" & Texto & "</Data></Cell>"
            Else
                Style = "s67" : Tipo = "String"
                Texto = ReemplazarValoresXML(Texto)
                Celda = "                <Cell ss:StyleID=" & cComilla & Style & cComilla & "><Data ss:Type=" & cComilla & Tipo & cComilla & ">" & Texto & "</Data></Cell>"
            End If
        ElseIf IsDate(Texto) Then
            TotalBarras = 0 : TotalPuntos = 0 : TotalAM = 0 : TotalPM = 0
            Tipo = "DateTime"
            TotalPuntos = f_intTotalCaracterRepetido(Texto, ":")
            TotalBarras = f_intTotalCaracterRepetido(Texto, "/")
            TotalAM = f_intTotalCaracterRepetido(Texto, "am")
            TotalPM = f_intTotalCaracterRepetido(Texto, "pm")

            ' Needs "am" or "pm" in the text, plus a ":" and no "/". Only then is the value
            ' given the Medium Time style.
            If (TotalAM >= 1 Or TotalPM >= 1) And TotalPuntos >= 1 And TotalBarras = 0 Then
                Style = "s68"
                ' ss:Type "DateTime" takes the "yyyy-MM-ddTHH:mm:ss.000" form whatever display
                ' style is chosen; the style only changes how Excel shows it. A time alone goes
                ' on the day 1899-12-31, as below.
                Texto = "1899-12-31" & "T" & Format(CDate(Texto), "HH:mm:ss") & ".000"
                Celda = "                <Cell ss:StyleID=" & cComilla & Style & cComilla & "><Data ss:Type=" & cComilla & Tipo & cComilla & ">" & Texto & "</Data></Cell>"
            ElseIf TotalPuntos >= 1 And TotalBarras >= 1 Then
                Style = "s69"
                Texto = Format(CDate(Texto), "yyyy-MM-ddTHH:mm:ss") & ".000"
                Celda = "                <Cell ss:StyleID=" & cComilla & Style & cComilla & "><Data ss:Type=" & cComilla & Tipo & cComilla & ">" & Texto & "</Data></Cell>"
            ElseIf TotalPuntos >= 0 And TotalBarras >= 1 Then
                Style = "s71"
                Texto = Format(CDate(Texto), "yyyy-MM-dd") & "T00:00:00.000"
                Celda = "                <Cell ss:StyleID=" & cComilla & Style & cComilla & "><Data ss:Type=" & cComilla & Tipo & cComilla & ">" & Texto & "</Data></Cell>"
            ElseIf TotalPuntos >= 1 And TotalBarras >= 0 Then
                Style = "s70"
                Texto = "1899-12-31" & "T" & Format(CDate(Texto), "HH:mm:ss") & ".000"
                Celda = "                <Cell ss:StyleID=" & cComilla & Style & cComilla & "><Data ss:Type=" & cComilla & Tipo & cComilla & ">" & Texto & "</Data></Cell>"
            Else
                Style = "s67" : Tipo = "String"
                Texto = ReemplazarValoresXML(Texto)
                Celda = "                <Cell ss:StyleID=" & cComilla & Style & cComilla & "><Data ss:Type=" & cComilla & Tipo & cComilla & ">" & Texto & "</Data></Cell>"
            End If
        Else
            ' Anything neither numeric nor date-like is escaped and written as text in style s67.
            Style = "s67" : Tipo = "String"
            Texto = ReemplazarValoresXML(Texto)
            Celda = "                <Cell ss:StyleID=" & cComilla & Style & cComilla & "><Data ss:Type=" & cComilla & Tipo & cComilla & ">" & Texto & "</Data></Cell>"
        End If

        Return Celda
    End Function
    ''' <summary>
    ''' Writes the grid as one Excel 2003 XML worksheet. It writes a fixed workbook header with the
    ''' styles f_strOrganizarDatos refers to, one Column element per grid column, a bold header row,
    ''' one Row per grid row, and then fixed worksheet options. This writer loops over every row and
    ''' does not read TodasFilas, DesdeFila or HastaFila.
    ''' </summary>
    Friend Function f_blnExportarDataGridViewXMLExcel2003() As Boolean
        RaiseEvent BeforeExport(Me, New System.EventArgs)
        Dim dgv As DataGridView = m_Objeto
        Dim intRow As Integer = 0
        Dim intCol As Integer = 0
        ' The current local time, formatted with a trailing "Z", used for both LastPrinted and
        ' Created.
        Dim strTmp As String = Format(Now, "yyyy-MM-dd") & "T" & Format(Now, "HH:mm:ss") & "Z"
        Dim cComilla As Char = ControlChars.Quote
        Dim Datos As String = ""
        Dim Codigo As String = ""
        Dim Tipo As String = "String"
        Dim Style As String = "s67"
        Dim SW As IO.StreamWriter

        Try
            ' Overwrites any existing file and uses the system's default text encoding.
            SW = New IO.StreamWriter(m_SyS.RutaNombreArchivo, False, System.Text.Encoding.Default)
            Cursor.Current = Cursors.WaitCursor
            SW.WriteLine("<?xml version=" & cComilla & "1.0" & cComilla & " encoding=" & cComilla & "ISO-8859-1" & cComilla & "?>")
            SW.WriteLine("<?mso-application progid=" & cComilla & "Excel.Sheet" & cComilla & "?>")
            SW.WriteLine("<Workbook xmlns=" & cComilla & "urn:schemas-microsoft-com:office:spreadsheet" & cComilla)
            SW.WriteLine("    xmlns:o=" & cComilla & "urn:schemas-microsoft-com:office:office" & cComilla)
            SW.WriteLine("    xmlns:x=" & cComilla & "urn:schemas-microsoft-com:office:excel" & cComilla)
            SW.WriteLine("    xmlns:ss=" & cComilla & "urn:schemas-microsoft-com:office:spreadsheet" & cComilla)
            SW.WriteLine("    xmlns:html=" & cComilla & "http://www.w3.org/TR/REC-html40" & cComilla & ">" & cComilla)
            SW.WriteLine("    <DocumentProperties xmlns=" & cComilla & "urn:schemas-microsoft-com:office:office" & cComilla & ">")
            SW.WriteLine("        <Author>Autor</Author>")
            SW.WriteLine("        <LastAuthor>Autor</LastAuthor>")
            SW.WriteLine("        <LastPrinted>" & strTmp & "</LastPrinted>")
            SW.WriteLine("        <Created>" & strTmp & "</Created>")
            SW.WriteLine("        <Version>12.00</Version>")
            SW.WriteLine("    </DocumentProperties>")
            SW.WriteLine("    <ExcelWorkbook xmlns=" & cComilla & "urn:schemas-microsoft-com:office:excel" & cComilla & ">")
            SW.WriteLine("        <WindowHeight>9525</WindowHeight>")
            SW.WriteLine("        <WindowWidth>15315</WindowWidth>")
            SW.WriteLine("        <WindowTopX>0</WindowTopX>")
            SW.WriteLine("        <WindowTopY>30</WindowTopY>")
            SW.WriteLine("        <ProtectStructure>False</ProtectStructure>")
            SW.WriteLine("        <ProtectWindows>False</ProtectWindows>")
            SW.WriteLine("    </ExcelWorkbook>")
            ' s62 is the table and column default and s66 is the bold header style; s67 to s72 are
            ' the IDs f_strOrganizarDatos can return. A Cell that names an ID missing from this
            ' list would not match any style, so these entries and the classifier must change
            ' together.
            SW.WriteLine("    <Styles>")
            SW.WriteLine("        <Style ss:ID=" & cComilla & "Default" & cComilla & " ss:Name=" & cComilla & "Normal" & cComilla & ">")
            SW.WriteLine("            <Alignment ss:Vertical=" & cComilla & "Bottom" & cComilla & "/>")
            SW.WriteLine("            <Borders/>")
            SW.WriteLine("            <Font ss:FontName=" & cComilla & "Arial" & cComilla & " x:Family=" & cComilla & "Swiss" & cComilla & " ss:Size=" & cComilla & "11" & cComilla & " ss:Color=" & cComilla & "#000000" & cComilla & "/>")
            SW.WriteLine("            <Interior/>")
            SW.WriteLine("            <NumberFormat/>")
            SW.WriteLine("            <Protection/>")
            SW.WriteLine("        </Style>")
            SW.WriteLine("        <Style ss:ID=" & cComilla & "s62" & cComilla & ">")
            SW.WriteLine("            <Font ss:FontName=" & cComilla & "Arial" & cComilla & " x:Family=" & cComilla & "Swiss" & cComilla & " ss:Size=" & cComilla & "11" & cComilla & " ss:Color=" & cComilla & "#000000" & cComilla & "/>")
            SW.WriteLine("        </Style>")
            SW.WriteLine("        <Style ss:ID=" & cComilla & "s64" & cComilla & ">")
            SW.WriteLine("            <Alignment ss:Horizontal=" & cComilla & "Center" & cComilla & " ss:Vertical=" & cComilla & "Bottom" & cComilla & "/>")
            SW.WriteLine("            <Font ss:FontName=" & cComilla & "Arial" & cComilla & " x:Family=" & cComilla & "Swiss" & cComilla & " ss:Size=" & cComilla & "12" & cComilla & " ss:Color=" & cComilla & "#000000" & cComilla)
            SW.WriteLine("                ss:Bold=" & cComilla & "1" & cComilla & "/>")
            SW.WriteLine("        </Style>")
            SW.WriteLine("        <Style ss:ID=" & cComilla & "s65" & cComilla & ">")
            SW.WriteLine("            <Alignment ss:Vertical=" & cComilla & "Bottom" & cComilla & "/>")
            SW.WriteLine("            <Font ss:FontName=" & cComilla & "Arial" & cComilla & " x:Family=" & cComilla & "Swiss" & cComilla & " ss:Size=" & cComilla & "12" & cComilla & " ss:Color=" & cComilla & "#000000" & cComilla)
            SW.WriteLine("                ss:Bold=" & cComilla & "1" & cComilla & "/>")
            SW.WriteLine("        </Style>")
            SW.WriteLine("        <Style ss:ID=" & cComilla & "s66" & cComilla & ">")
            SW.WriteLine("            <Font ss:FontName=" & cComilla & "Arial" & cComilla & " x:Family=" & cComilla & "Swiss" & cComilla & " ss:Size=" & cComilla & "11" & cComilla & " ss:Color=" & cComilla & "#000000" & cComilla)
            SW.WriteLine("                ss:Bold=" & cComilla & "1" & cComilla & "/>")
            SW.WriteLine("        </Style>")
            SW.WriteLine("        <Style ss:ID=" & cComilla & "s67" & cComilla & " > ")
            SW.WriteLine("            <Font ss:FontName=" & cComilla & "Arial" & cComilla & " x:Family=" & cComilla & "Swiss" & cComilla & " ss:Color=" & cComilla & "#000000" & cComilla & "/>")
            SW.WriteLine("        </Style>")
            SW.WriteLine("        <Style ss:ID=" & cComilla & "s68" & cComilla & " > ")
            SW.WriteLine("            <NumberFormat ss:Format=" & cComilla & "Medium Time" & cComilla & "/>")
            SW.WriteLine("        </Style>")
            SW.WriteLine("        <Style ss:ID=" & cComilla & "s69" & cComilla & " > ")
            SW.WriteLine("            <NumberFormat ss:Format=" & cComilla & "General Date" & cComilla & "/>")
            SW.WriteLine("        </Style>")
            SW.WriteLine("        <Style ss:ID=" & cComilla & "s70" & cComilla & " > ")
            SW.WriteLine("            <NumberFormat ss:Format=" & cComilla & "Short Time" & cComilla & "/>")
            SW.WriteLine("        </Style>")
            SW.WriteLine("        <Style ss:ID=" & cComilla & "s71" & cComilla & " > ")
            SW.WriteLine("            <NumberFormat ss:Format=" & cComilla & "Short Date" & cComilla & "/>")
            SW.WriteLine("        </Style>")
            SW.WriteLine("        <Style ss:ID=" & cComilla & "s72" & cComilla & " > ")
            SW.WriteLine("            <NumberFormat ss:Format=" & cComilla & "Currency" & cComilla & "/>")
            SW.WriteLine("        </Style>")
            SW.WriteLine("    </Styles>")
            SW.WriteLine("    <Worksheet ss:Name=" & cComilla & "Hoja1" & cComilla & " > ")
            ' The Table opens here and closes after the data rows; every Row and Cell written
            ' below must stay inside it.
            SW.WriteLine("        <Table x:FullColumns=" & cComilla & "1" & cComilla & " x:FullRows=" & cComilla & "1" & cComilla & " ss:StyleID=" & cComilla & "s62" & cComilla & " ss:DefaultColumnWidth=" & cComilla & "60" & cComilla)
            SW.WriteLine("            ss:DefaultRowHeight=" & cComilla & "14.25" & cComilla & ">")
            SW.Flush()
            With dgv
                For intCol = 0 To .ColumnCount - 1
                    ' One Column element per grid column, each with a fixed width and autofit
                    ' turned off.
                    SW.WriteLine("            <Column ss:StyleID=" & cComilla & "s62" & cComilla & " ss:AutoFitWidth=" & cComilla & "0" & cComilla & " ss:Width=" & cComilla & "56.25" & cComilla & "/>")
                    SW.Flush()
                Next
            End With
            ' The header row has a fixed height of 15 and autofit turned off.
            SW.WriteLine("            <Row ss:AutoFitHeight=" & cComilla & "0" & cComilla & " ss:Height=" & cComilla & "15" & cComilla & ">")
            SW.Flush()

            'Generar Cabecera de Columna
            With dgv
                For intCol = 0 To .ColumnCount - 1
                    ' Header captions are upper-cased and escaped, and use the bold style s66.
                    Codigo = "                <Cell ss:StyleID=" & cComilla & "s66" & cComilla & "><Data ss:Type=" & cComilla & "String" & cComilla & ">" & ReemplazarValoresXML(.Columns(intCol).HeaderText.ToString.ToUpper) & "</Data></Cell>"
                    SW.WriteLine(Codigo)
                    SW.Flush()
                Next
            End With
            SW.WriteLine("            </Row>")
            SW.Flush()
            Cursor.Current = Cursors.Arrow

            Cursor.Current = Cursors.WaitCursor
            With dgv
                For intRow = 0 To .RowCount - 1
                    ' DoEvents runs once per row and once per cell so the window keeps processing
                    ' messages during a long export.
                    Application.DoEvents()
                    SW.WriteLine("            <Row ss:AutoFitHeight=" & cComilla & "0" & cComilla & ">")
                    SW.Flush()
                    For intCol = 0 To .ColumnCount - 1
                        Application.DoEvents()
                        ' Nothing, and any value whose ToString is empty, including DBNull, gives
                        ' an empty String cell, so each row keeps one Cell per column.
                        If .Rows(intRow).Cells(intCol).Value Is Nothing Then
                            Datos = ""
                            Style = "s67" : Tipo = "String"
                            Codigo = "                <Cell ss:StyleID=" & cComilla & Style & cComilla & "><Data ss:Type=" & cComilla & Tipo & cComilla & ">" & Datos & "</Data></Cell>"
                        ElseIf .Rows(intRow).Cells(intCol).Value.ToString = "" Then
                            Datos = ""
                            Style = "s67" : Tipo = "String"
                            Codigo = "                <Cell ss:StyleID=" & cComilla & Style & cComilla & "><Data ss:Type=" & cComilla & Tipo & cComilla & ">" & Datos & "</Data></Cell>"
                        Else
                            ' The classifier sees only the trimmed text, so a Date value is typed
                            ' from its current-culture string; text with both "/" and ":" becomes
                            ' General Date.
                            Datos = .Rows(intRow).Cells(intCol).Value.ToString.Trim
                            Codigo = f_strOrganizarDatos(Datos)
                        End If
                        SW.WriteLine(Codigo)
                        SW.Flush()
                    Next
                    SW.WriteLine("            </Row>")
                    SW.Flush()
                Next
            End With

            ' The worksheet options below are fixed text identical for every export.
            Cursor.Current = Cursors.Arrow
            SW.WriteLine("        </Table>")
            SW.WriteLine("        <WorksheetOptions xmlns=" & cComilla & "urn:schemas-microsoft-com:office:excel" & cComilla & ">")
            SW.WriteLine("            <PageSetup>")
            SW.WriteLine("                <Header x:Margin=" & cComilla & "0.31496062992125984" & cComilla & "/>")
            SW.WriteLine("                <Footer x:Margin=" & cComilla & "0.31496062992125984" & cComilla & "/>")
            SW.WriteLine("                <PageMargins x:Bottom=" & cComilla & "0.78740157480314965" & cComilla & " x:Left=" & cComilla & "0.39370078740157483" & cComilla & " x:Right=" & cComilla & "0.39370078740157483" & cComilla & " x:Top=" & cComilla & "0.78740157480314965" & cComilla & "/>")
            SW.WriteLine("            </PageSetup>")
            SW.WriteLine("            <Unsynced/>")
            SW.WriteLine("            <Print>")
            SW.WriteLine("                <ValidPrinterInfo/>")
            SW.WriteLine("                <PaperSizeIndex>5</PaperSizeIndex>")
            SW.WriteLine("                <HorizontalResolution>300</HorizontalResolution>")
            SW.WriteLine("                <VerticalResolution>300</VerticalResolution>")
            SW.WriteLine("            </Print>")
            SW.WriteLine("            <Selected/>")
            SW.WriteLine("            <Panes>")
            SW.WriteLine("                <Pane>")
            SW.WriteLine("                    <Number>3</Number>")
            SW.WriteLine("                    <ActiveRow>1</ActiveRow>")
            SW.WriteLine("                    <ActiveCol>3</ActiveCol>")
            SW.WriteLine("                </Pane>")
            SW.WriteLine("            </Panes>")
            SW.WriteLine("            <ProtectObjects>False</ProtectObjects>")
            SW.WriteLine("            <ProtectScenarios>False</ProtectScenarios>")
            SW.WriteLine("        </WorksheetOptions>")
            SW.WriteLine("    </Worksheet>")
            SW.WriteLine("</Workbook>")
            SW.Flush()
            ' Closed before AfterExport so a handler sees the finished file.
            SW.Close()
            Cursor.Current = Cursors.Arrow
            RaiseEvent AfterExport(Me, New System.EventArgs)
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            ' A failure leaves a partial file with unclosed elements, because everything up to the
            ' failing row has already been flushed.
            If SW IsNot Nothing Then SW.Close()
            Return False
        Finally
            ' Runs on both paths after the writer has been closed.
            SW = Nothing
        End Try

    End Function
    ''' <summary>
    ''' DataTable version of the XML writer, with the same layout and typing. It differs in three
    ''' ways: the headers are the column names without upper-casing, LastPrinted is a fixed literal
    ''' while Created takes the current time, and values are read through DataRow.Item. It also
    ''' writes every row and ignores the row range settings.
    ''' </summary>
    Friend Function f_blnExportarDataTableXMLExcel2003() As Boolean
        RaiseEvent BeforeExport(Me, New System.EventArgs)
        Dim dtb As DataTable = m_Objeto
        Dim intRow As Integer = 0
        Dim intCol As Integer = 0
        Dim strTmp As String = Format(Now, "yyyy-MM-dd") & "T" & Format(Now, "HH:mm:ss") & "Z"
        Dim cComilla As Char = ControlChars.Quote
        Dim Datos As String = ""
        Dim Codigo As String = ""
        Dim Tipo As String = "String"
        Dim Style As String = "s67"
        Dim SW As IO.StreamWriter

        Try
            ' Overwrites any existing file and uses the system's default text encoding.
            SW = New IO.StreamWriter(m_SyS.RutaNombreArchivo, False, System.Text.Encoding.Default)
            Cursor.Current = Cursors.WaitCursor
            SW.WriteLine("<?xml version=" & cComilla & "1.0" & cComilla & " encoding=" & cComilla & "ISO-8859-1" & cComilla & "?>")
            SW.WriteLine("<?mso-application progid=" & cComilla & "Excel.Sheet" & cComilla & "?>")
            SW.WriteLine("<Workbook xmlns=" & cComilla & "urn:schemas-microsoft-com:office:spreadsheet" & cComilla)
            SW.WriteLine("    xmlns:o=" & cComilla & "urn:schemas-microsoft-com:office:office" & cComilla)
            SW.WriteLine("    xmlns:x=" & cComilla & "urn:schemas-microsoft-com:office:excel" & cComilla)
            SW.WriteLine("    xmlns:ss=" & cComilla & "urn:schemas-microsoft-com:office:spreadsheet" & cComilla)
            SW.WriteLine("    xmlns:html=" & cComilla & "http://www.w3.org/TR/REC-html40" & cComilla & ">" & cComilla)
            SW.WriteLine("    <DocumentProperties xmlns=" & cComilla & "urn:schemas-microsoft-com:office:office" & cComilla & ">")
            SW.WriteLine("        <Author>Autor</Author>")
            SW.WriteLine("        <LastAuthor>Autor</LastAuthor>")
            SW.WriteLine("        <LastPrinted>2010-07-02T02:47:33Z</LastPrinted>")
            SW.WriteLine("        <Created>" & strTmp & "</Created>")
            SW.WriteLine("        <Version>12.00</Version>")
            SW.WriteLine("    </DocumentProperties>")
            SW.WriteLine("    <ExcelWorkbook xmlns=" & cComilla & "urn:schemas-microsoft-com:office:excel" & cComilla & ">")
            SW.WriteLine("        <WindowHeight>9525</WindowHeight>")
            SW.WriteLine("        <WindowWidth>15315</WindowWidth>")
            SW.WriteLine("        <WindowTopX>0</WindowTopX>")
            SW.WriteLine("        <WindowTopY>30</WindowTopY>")
            SW.WriteLine("        <ProtectStructure>False</ProtectStructure>")
            SW.WriteLine("        <ProtectWindows>False</ProtectWindows>")
            SW.WriteLine("    </ExcelWorkbook>")
            SW.WriteLine("    <Styles>")
            SW.WriteLine("        <Style ss:ID=" & cComilla & "Default" & cComilla & " ss:Name=" & cComilla & "Normal" & cComilla & ">")
            SW.WriteLine("            <Alignment ss:Vertical=" & cComilla & "Bottom" & cComilla & "/>")
            SW.WriteLine("            <Borders/>")
            SW.WriteLine("            <Font ss:FontName=" & cComilla & "Arial" & cComilla & " x:Family=" & cComilla & "Swiss" & cComilla & " ss:Size=" & cComilla & "11" & cComilla & " ss:Color=" & cComilla & "#000000" & cComilla & "/>")
            SW.WriteLine("            <Interior/>")
            SW.WriteLine("            <NumberFormat/>")
            SW.WriteLine("            <Protection/>")
            SW.WriteLine("        </Style>")
            SW.WriteLine("        <Style ss:ID=" & cComilla & "s62" & cComilla & ">")
            SW.WriteLine("            <Font ss:FontName=" & cComilla & "Arial" & cComilla & " x:Family=" & cComilla & "Swiss" & cComilla & " ss:Size=" & cComilla & "11" & cComilla & " ss:Color=" & cComilla & "#000000" & cComilla & "/>")
            SW.WriteLine("        </Style>")
            SW.WriteLine("        <Style ss:ID=" & cComilla & "s64" & cComilla & ">")
            SW.WriteLine("            <Alignment ss:Horizontal=" & cComilla & "Center" & cComilla & " ss:Vertical=" & cComilla & "Bottom" & cComilla & "/>")
            SW.WriteLine("            <Font ss:FontName=" & cComilla & "Arial" & cComilla & " x:Family=" & cComilla & "Swiss" & cComilla & " ss:Size=" & cComilla & "12" & cComilla & " ss:Color=" & cComilla & "#000000" & cComilla)
            SW.WriteLine("                ss:Bold=" & cComilla & "1" & cComilla & "/>")
            SW.WriteLine("        </Style>")
            SW.WriteLine("        <Style ss:ID=" & cComilla & "s65" & cComilla & ">")
            SW.WriteLine("            <Alignment ss:Vertical=" & cComilla & "Bottom" & cComilla & "/>")
            SW.WriteLine("            <Font ss:FontName=" & cComilla & "Arial" & cComilla & " x:Family=" & cComilla & "Swiss" & cComilla & " ss:Size=" & cComilla & "12" & cComilla & " ss:Color=" & cComilla & "#000000" & cComilla)
            SW.WriteLine("                ss:Bold=" & cComilla & "1" & cComilla & "/>")
            SW.WriteLine("        </Style>")
            SW.WriteLine("        <Style ss:ID=" & cComilla & "s66" & cComilla & ">")
            SW.WriteLine("            <Font ss:FontName=" & cComilla & "Arial" & cComilla & " x:Family=" & cComilla & "Swiss" & cComilla & " ss:Size=" & cComilla & "11" & cComilla & " ss:Color=" & cComilla & "#000000" & cComilla)
            SW.WriteLine("                ss:Bold=" & cComilla & "1" & cComilla & "/>")
            SW.WriteLine("        </Style>")
            SW.WriteLine("        <Style ss:ID=" & cComilla & "s67" & cComilla & " > ")
            SW.WriteLine("            <Font ss:FontName=" & cComilla & "Arial" & cComilla & " x:Family=" & cComilla & "Swiss" & cComilla & " ss:Color=" & cComilla & "#000000" & cComilla & "/>")
            SW.WriteLine("        </Style>")
            SW.WriteLine("        <Style ss:ID=" & cComilla & "s68" & cComilla & " > ")
            SW.WriteLine("            <NumberFormat ss:Format=" & cComilla & "Medium Time" & cComilla & "/>")
            SW.WriteLine("        </Style>")
            SW.WriteLine("        <Style ss:ID=" & cComilla & "s69" & cComilla & " > ")
            SW.WriteLine("            <NumberFormat ss:Format=" & cComilla & "General Date" & cComilla & "/>")
            SW.WriteLine("        </Style>")
            SW.WriteLine("        <Style ss:ID=" & cComilla & "s70" & cComilla & " > ")
            SW.WriteLine("            <NumberFormat ss:Format=" & cComilla & "Short Time" & cComilla & "/>")
            SW.WriteLine("        </Style>")
            SW.WriteLine("        <Style ss:ID=" & cComilla & "s71" & cComilla & " > ")
            SW.WriteLine("            <NumberFormat ss:Format=" & cComilla & "Short Date" & cComilla & "/>")
            SW.WriteLine("        </Style>")
            SW.WriteLine("        <Style ss:ID=" & cComilla & "s72" & cComilla & " > ")
            SW.WriteLine("            <NumberFormat ss:Format=" & cComilla & "Currency" & cComilla & "/>")
            SW.WriteLine("        </Style>")
            SW.WriteLine("    </Styles>")
            SW.WriteLine("    <Worksheet ss:Name=" & cComilla & "Hoja1" & cComilla & " > ")
            SW.WriteLine("        <Table x:FullColumns=" & cComilla & "1" & cComilla & " x:FullRows=" & cComilla & "1" & cComilla & " ss:StyleID=" & cComilla & "s62" & cComilla & " ss:DefaultColumnWidth=" & cComilla & "60" & cComilla)
            SW.WriteLine("            ss:DefaultRowHeight=" & cComilla & "14.25" & cComilla & ">")
            SW.Flush()
            With dtb
                For intCol = 0 To .Columns.Count - 1
                    SW.WriteLine("            <Column ss:StyleID=" & cComilla & "s62" & cComilla & " ss:AutoFitWidth=" & cComilla & "0" & cComilla & " ss:Width=" & cComilla & "56.25" & cComilla & "/>")
                    SW.Flush()
                Next
            End With
            SW.WriteLine("            <Row ss:AutoFitHeight=" & cComilla & "0" & cComilla & " ss:Height=" & cComilla & "15" & cComilla & ">")
            SW.Flush()

            'Generar Cabecera de Columna
            With dtb
                For intCol = 0 To .Columns.Count - 1
                    Codigo = "                <Cell ss:StyleID=" & cComilla & "s66" & cComilla & "><Data ss:Type=" & cComilla & "String" & cComilla & ">" & ReemplazarValoresXML(.Columns(intCol).ColumnName) & "</Data></Cell>"
                    SW.WriteLine(Codigo)
                    SW.Flush()
                Next
            End With

            SW.WriteLine("            </Row>")
            SW.Flush()
            Cursor.Current = Cursors.Arrow

            Cursor.Current = Cursors.WaitCursor
            With dtb
                ' One Row per DataRow in the Rows collection, with DoEvents per row and per cell
                ' as in the grid writer.
                For intRow = 0 To .Rows.Count - 1
                    Application.DoEvents()
                    SW.WriteLine("            <Row ss:AutoFitHeight=" & cComilla & "0" & cComilla & ">")
                    SW.Flush()
                    For intCol = 0 To .Columns.Count - 1
                        Application.DoEvents()
                        ' A null field arrives as DBNull, whose ToString is empty, so it takes the
                        ' next branch and becomes an empty String cell.
                        If .Rows(intRow).Item(intCol) Is Nothing Then
                            Datos = ""
                            Style = "s67" : Tipo = "String"
                            Codigo = "                <Cell ss:StyleID=" & cComilla & Style & cComilla & "><Data ss:Type=" & cComilla & Tipo & cComilla & ">" & Datos & "</Data></Cell>"
                        ElseIf .Rows(intRow).Item(intCol).ToString = "" Then
                            Datos = ""
                            Style = "s67" : Tipo = "String"
                            Codigo = "                <Cell ss:StyleID=" & cComilla & Style & cComilla & "><Data ss:Type=" & cComilla & Tipo & cComilla & ">" & Datos & "</Data></Cell>"
                        Else
                            ' Assigning the item to a String uses VB conversion with the current
                            ' culture, so numbers and dates reach the classifier as
                            ' culture-formatted text.
                            Datos = .Rows(intRow).Item(intCol)
                            Datos = Trim(Datos)
                            Codigo = f_strOrganizarDatos(Datos)
                        End If

                        SW.WriteLine(Codigo)
                        SW.Flush()
                    Next
                    SW.WriteLine("            </Row>")
                    SW.Flush()
                Next
            End With

            Cursor.Current = Cursors.Arrow
            SW.WriteLine("        </Table>")
            SW.WriteLine("        <WorksheetOptions xmlns=" & cComilla & "urn:schemas-microsoft-com:office:excel" & cComilla & ">")
            SW.WriteLine("            <PageSetup>")
            SW.WriteLine("                <Header x:Margin=" & cComilla & "0.31496062992125984" & cComilla & "/>")
            SW.WriteLine("                <Footer x:Margin=" & cComilla & "0.31496062992125984" & cComilla & "/>")
            SW.WriteLine("                <PageMargins x:Bottom=" & cComilla & "0.78740157480314965" & cComilla & " x:Left=" & cComilla & "0.39370078740157483" & cComilla & " x:Right=" & cComilla & "0.39370078740157483" & cComilla & " x:Top=" & cComilla & "0.78740157480314965" & cComilla & "/>")
            SW.WriteLine("            </PageSetup>")
            SW.WriteLine("            <Unsynced/>")
            SW.WriteLine("            <Print>")
            SW.WriteLine("                <ValidPrinterInfo/>")
            SW.WriteLine("                <PaperSizeIndex>5</PaperSizeIndex>")
            SW.WriteLine("                <HorizontalResolution>300</HorizontalResolution>")
            SW.WriteLine("                <VerticalResolution>300</VerticalResolution>")
            SW.WriteLine("            </Print>")
            SW.WriteLine("            <Selected/>")
            SW.WriteLine("            <Panes>")
            SW.WriteLine("                <Pane>")
            SW.WriteLine("                    <Number>3</Number>")
            SW.WriteLine("                    <ActiveRow>1</ActiveRow>")
            SW.WriteLine("                    <ActiveCol>3</ActiveCol>")
            SW.WriteLine("                </Pane>")
            SW.WriteLine("            </Panes>")
            SW.WriteLine("            <ProtectObjects>False</ProtectObjects>")
            SW.WriteLine("            <ProtectScenarios>False</ProtectScenarios>")
            SW.WriteLine("        </WorksheetOptions>")
            SW.WriteLine("    </Worksheet>")
            SW.WriteLine("</Workbook>")
            SW.Flush()
            ' Closed before AfterExport, as in the grid writer.
            SW.Close()
            Cursor.Current = Cursors.Arrow
            RaiseEvent AfterExport(Me, New System.EventArgs)
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            If SW IsNot Nothing Then SW.Close()
            Return False
        Finally
            SW = Nothing
        End Try

    End Function

    ''' <summary>
    ''' The ExpandableObjectConverter lets the property grid open this settings object in place.
    ''' Only Ruta, NombreArchivo and TipoArchivo trigger a rebuild of the output path; the other
    ''' setters just store the value.
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
    Public Class Propiedades
        Private m_Ruta As String
        Private m_NombreArchivo As String
        Private m_RutaNombreArchivo As String
        Private m_TipoArchivo As Tipos
        ''' <summary>
        ''' The defaults are a semicolon separator, all rows and a day/month/year date format;
        ''' TipoArchivo starts at 0, which is csv. The DefaultValue attributes below match these, so
        ''' the designer does not serialize values left unchanged.
        ''' </summary>
        Private m_Separador As TipoSeparador = TipoSeparador.PuntoComa
        Private m_SeparadorPersonalizado As String
        Private m_TodasFilas As Boolean = True
        Private m_DesdeFila As Integer
        Private m_HastaFila As Integer
        Private m_DelimitadorTexto As String
        Private m_FormatoFecha As String = "dd/MM/yyyy"
        Public Property Ruta() As String
            Get
                Return m_Ruta
            End Get
            Set(ByVal value As String)
                m_Ruta = value
                AsignarNombreRutaArchivo()
            End Set
        End Property
        ''' <summary>
        ''' Builds the full output path from folder, name and extension, adding a backslash only
        ''' when the folder lacks one. Ruta C:\tmp, name informe and csv give C:\tmp\informe.csv,
        ''' and C:\tmp\ gives the same path. Each of the three setters calls this, so the order they
        ''' are set in does not matter.
        ''' </summary>
        Private Sub AsignarNombreRutaArchivo()
            Dim Carpeta As String = ""
            Dim ext As String = ""
            Select Case m_TipoArchivo
                Case Tipos.csv
                    ext = ".csv"
                Case Tipos.txt
                    ext = ".txt"
                Case Tipos.xml2003
                    ext = ".xml"
            End Select
            ' VB treats a Nothing string as equal to an empty one, so an unset or empty Ruta
            ' leaves RutaNombreArchivo as it was rather than clearing it.
            If m_Ruta <> Nothing Then
                If Mid(m_Ruta, Len(m_Ruta), 1) = "\" Then
                    m_RutaNombreArchivo = m_Ruta & m_NombreArchivo & ext
                Else
                    m_RutaNombreArchivo = m_Ruta & "\" & m_NombreArchivo & ext
                End If
            End If
        End Sub
        Public Property NombreArchivo() As String
            Get
                Return m_NombreArchivo
            End Get
            Set(ByVal value As String)
                m_NombreArchivo = value
                AsignarNombreRutaArchivo()
            End Set
        End Property
        ''' <summary>
        ''' Read-only; the value exists only through AsignarNombreRutaArchivo, and every writer
        ''' opens this path.
        ''' </summary>
        Public ReadOnly Property RutaNombreArchivo() As String
            Get
                Return m_RutaNombreArchivo
            End Get
        End Property
        <System.ComponentModel.DefaultValue(GetType(Tipos), "csv")> _
        Public Property TipoArchivo() As Tipos
            Get
                Return m_TipoArchivo
            End Get
            Set(ByVal value As Tipos)
                m_TipoArchivo = value
                AsignarNombreRutaArchivo()
            End Set
        End Property
        <System.ComponentModel.DefaultValue(GetType(TipoSeparador), "PuntoComa")> _
         Public Property Separador() As TipoSeparador
            Get
                Return m_Separador
            End Get
            Set(ByVal value As TipoSeparador)
                m_Separador = value
            End Set
        End Property
        Public Property SeparadorPersonalizado() As String
            Get
                Return m_SeparadorPersonalizado
            End Get
            Set(ByVal value As String)
                m_SeparadorPersonalizado = value
            End Set
        End Property
        <System.ComponentModel.DefaultValue(True)> _
        Public Property TodasFilas() As Boolean
            Get
                Return m_TodasFilas
            End Get
            Set(ByVal value As Boolean)
                m_TodasFilas = value
            End Set
        End Property
        ''' <summary>
        ''' DesdeFila and HastaFila are one-based and inclusive for the delimited writers; each
        ''' Exportar call resets them to 1 and the row count.
        ''' </summary>
        <System.ComponentModel.DefaultValue(0)> _
        Public Property DesdeFila() As Integer
            Get
                Return m_DesdeFila
            End Get
            Set(ByVal value As Integer)
                m_DesdeFila = value
            End Set
        End Property
        <System.ComponentModel.DefaultValue(0)> _
        Public Property HastaFila() As Integer
            Get
                Return m_HastaFila
            End Get
            Set(ByVal value As Integer)
                m_HastaFila = value
            End Set
        End Property
        ''' <summary>
        ''' Written before and after every delimited field. A value of Nothing joins as empty text,
        ''' so the fields then carry no delimiter.
        ''' </summary>
        Public Property DelimitadorTexto() As String
            Get
                Return m_DelimitadorTexto
            End Get
            Set(ByVal value As String)
                m_DelimitadorTexto = value
            End Set
        End Property
        ''' <summary>
        ''' Used only by the delimited writers to format date values; the XML writers use fixed
        ''' ISO-style forms.
        ''' </summary>
        <System.ComponentModel.DefaultValue("dd/MM/yyyy")> _
          Public Property FormatoFecha() As String
            Get
                Return m_FormatoFecha
            End Get
            Set(ByVal value As String)
                m_FormatoFecha = value
            End Set
        End Property
    End Class

End Class
