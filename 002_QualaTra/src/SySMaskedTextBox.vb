' Extends the masked text box for date entry. It colours the background by focus, can select all
' text on entry, and turns Enter into Tab. On leaving, it rewrites text that is not a date to a
' configured null value and clamps dates to optional bounds. All these rules read one nested
' settings object exposed as SyS. Enter handling goes through EC, which decides whether to send
' the Tab keystroke. The LostFocus corrections run in a fixed order: null replacement first, then
' the minimum, then the maximum.
Imports System.ComponentModel

<Drawing.ToolboxBitmap(GetType(SySMaskedTextBox), "sys_MaskedTextBox")> _
Public Class SySMaskedTextBox
    Inherits System.Windows.Forms.MaskedTextBox

    Public Sub New()
        MyBase.New()
        m_Sys = New Propiedades
        ' The base control's own default is IncludeLiterals, so the constructor pushes this
        ' class's default to it, keeping the base in step with the DefaultValue attribute below.
        MyBase.CutCopyMaskFormat = m_CutCopyMaskFormat
    End Sub

    Private m_Sys As Propiedades
    <Category("Propiedades SyS"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> Public Property SyS() As Propiedades
        Get
            Return m_Sys
        End Get
        Set(ByVal Value As Propiedades)
            m_Sys = Value
        End Set
    End Property

    Private m_CutCopyMaskFormat As MaskFormat = MaskFormat.IncludePromptAndLiterals
    ''' <summary>
    ''' Hides the base property so the designer default becomes IncludePromptAndLiterals. The setter
    ''' writes both the field and the base, so cut and copy use the chosen format.
    ''' </summary>
    <DefaultValue(GetType(System.Windows.Forms.MaskFormat), "IncludePromptAndLiterals"), _
    Browsable(True), _
    DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Visible), _
    EditorBrowsable(ComponentModel.EditorBrowsableState.Always)> _
        Public Property CutCopyMaskFormat() As MaskFormat
        Get
            Return m_CutCopyMaskFormat
        End Get
        Set(ByVal Value As MaskFormat)
            m_CutCopyMaskFormat = Value
            MyBase.CutCopyMaskFormat = Value
        End Set
    End Property

    Private Sub SySMaskedTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        sender.BackColor = m_Sys.BackColorGotFocus
        ' sender is this control, reached late bound, so SelectAll acts on its whole text.
        If m_Sys.AutoSelect Then sender.SelectAll()
    End Sub

    ''' <summary>
    ''' Sends Tab on Enter when Vacio is True, or when the text is not blank after trimming and
    ''' AutoTab is True.
    ''' </summary>
    Private Sub EC(ByRef Objeto As Object, ByVal KeyChar As Char, Optional ByRef Vacio As Boolean = False, Optional ByRef AutoTab As Boolean = True)
        If Vacio And KeyChar = ControlChars.Cr Then
            SendKeys.Send("{tab}")
        ElseIf Trim(Objeto.text) <> "" And KeyChar = ControlChars.Cr And AutoTab Then
            SendKeys.Send("{tab}")
        End If
    End Sub

    Private Sub SySMaskedTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            ' A valid date reaches EC with AllowNullValue as Vacio. The text is not blank, so EC
            ' moves on.
            If m_Sys.AutoTab And IsDate(sender.Text) Then
                EC(sender, e.KeyChar, m_Sys.AllowNullValue, True)
            ElseIf m_Sys.AllowNullValue Then
                ' This branch is reached when AutoTab is off or the text is not a date. Passing
                ' AllowNullValue, which is True here, as Vacio makes EC send Tab even on blank or
                ' partial input.
                EC(sender, e.KeyChar, m_Sys.AllowNullValue, True)
                ' Unparsable text then becomes NullValue when one is set. When AutoTab and
                ' AllowNullValue are both off and the text is not a date, no branch runs and Enter
                ' leaves focus where it is.
                If m_Sys.NullValue <> "" And Not IsDate(sender.Text) Then sender.text = m_Sys.NullValue
            End If
        End If
    End Sub

    Private Sub SySMaskedTextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus
        ' The corrections below run in order. Non-date text becomes NullValue first, so a
        ' NullValue that is not itself a date skips both range checks.
        sender.BackColor = m_Sys.BackColorLostFocus

        ' Reemplaza el texto introducido incorrectamente por el null definido en el control
        If m_Sys.NullValue <> "" And Not IsDate(sender.Text) Then sender.Text = m_Sys.NullValue

        ' Reemplaza por valor mínimo o máximo en caso de quedar fuera del rango
        If m_Sys.MinValue <> "" AndAlso IsDate(m_Sys.MinValue) AndAlso IsDate(sender.text) AndAlso CDate(sender.text) < m_Sys.MinValue Then sender.text = m_Sys.MinValue
        ' Each bound applies only when it is non-empty and itself a date, and AndAlso keeps CDate
        ' from running on unparsable text. Comparing a Date with the string bound converts the
        ' bound to a date. Example: text earlier than MinValue becomes the MinValue string, and
        ' this line then checks that result against MaxValue, so a MinValue above MaxValue ends as
        ' MaxValue.
        If m_Sys.MaxValue <> "" AndAlso IsDate(m_Sys.MaxValue) AndAlso IsDate(sender.text) AndAlso CDate(sender.text) > m_Sys.MaxValue Then sender.text = m_Sys.MaxValue
    End Sub

    <TypeConverter(GetType(ExpandableObjectConverter))> Public Class Propiedades
        Private m_BackColorGotFocus As Color = System.Drawing.SystemColors.Info
        Private m_BackColorLostFocus As Color = System.Drawing.SystemColors.Window
        ''' <summary>
        ''' AllowNullValue lets Enter tab out of text that is blank or not a date.
        ''' </summary>
        Private m_AllowNullValue As Boolean = False
        Private m_AutoSelect As Boolean = True
        Private m_AutoTab As Boolean = True
        ''' <summary>
        ''' An empty NullValue, MinValue or MaxValue turns off the replacement or bound that uses
        ''' it. The bounds are kept as strings and are used only when they parse as dates.
        ''' </summary>
        Private m_NullValue As String = ""
        Private m_MinValue As String = ""
        Private m_MaxValue As String = ""

        Public Property BackColorGotFocus() As Color
            Get
                BackColorGotFocus = m_BackColorGotFocus
            End Get
            Set(ByVal Value As Color)
                m_BackColorGotFocus = Value
            End Set
        End Property
        Public Property BackColorLostFocus() As Color
            Get
                BackColorLostFocus = m_BackColorLostFocus
            End Get
            Set(ByVal Value As Color)
                m_BackColorLostFocus = Value
            End Set
        End Property
        Public Property NullValue() As String
            Get
                NullValue = m_NullValue
            End Get
            Set(ByVal Value As String)
                m_NullValue = Value
            End Set
        End Property
        Public Property AllowNullValue() As Boolean
            Get
                AllowNullValue = m_AllowNullValue
            End Get
            Set(ByVal Value As Boolean)
                m_AllowNullValue = Value
            End Set
        End Property
        Public Property AutoSelect() As Boolean
            Get
                AutoSelect = m_AutoSelect
            End Get
            Set(ByVal Value As Boolean)
                m_AutoSelect = Value
            End Set
        End Property
        Public Property AutoTab() As Boolean
            Get
                AutoTab = m_AutoTab
            End Get
            Set(ByVal Value As Boolean)
                m_AutoTab = Value
            End Set
        End Property
        Public Property MinValue() As String
            Get
                MinValue = m_MinValue
            End Get
            Set(ByVal Value As String)
                m_MinValue = Value
            End Set
        End Property
        Public Property MaxValue() As String
            Get
                MaxValue = m_MaxValue
            End Get
            Set(ByVal Value As String)
                m_MaxValue = Value
            End Set
        End Property

    End Class
End Class
