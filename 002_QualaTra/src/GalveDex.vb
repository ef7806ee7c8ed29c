' A ComboBox that changes its background colour when it gains or loses focus and turns Enter into
' a Tab so focus moves to the next control. Its settings live in a nested Propiedades object
' exposed as SyS. GotFocus and LostFocus apply the colours. KeyPress and KeyDown both pass the key
' to EC, which decides whether to send Tab.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing

<ToolboxBitmap(GetType(GalveDex), "sys_ComboBox")> _
Public Class GalveDex
    Inherits System.Windows.Forms.ComboBox
    Private m_SyS As Propiedades

    ''' <summary>
    ''' ExpandableObjectConverter lets the property grid show these settings as sub-items under SyS
    ''' instead of one opaque value.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter))> _
    Public Class Propiedades
        Private m_BackColorGotFocus As Color = SystemColors.Info
        Public Property BackColorGotFocus() As Color
            Get
                Return m_BackColorGotFocus
            End Get
            Set(ByVal value As Color)
                m_BackColorGotFocus = value
            End Set
        End Property

        Private m_BackColorLostFocus As Color = SystemColors.Window
        Public Property BackColorLostFocus() As Color
            Get
                Return m_BackColorLostFocus
            End Get
            Set(ByVal value As Color)
                m_BackColorLostFocus = value
            End Set
        End Property

        Private m_AllowNullValue As Boolean = False
        Public Property AllowNullValue() As Boolean
            Get
                Return m_AllowNullValue
            End Get
            Set(ByVal value As Boolean)
                m_AllowNullValue = value
            End Set
        End Property

        Private m_AutoTab As Boolean = True
        Public Property AutoTab() As Boolean
            Get
                Return m_AutoTab
            End Get
            Set(ByVal value As Boolean)
                m_AutoTab = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Content serialization makes the designer write out each setting inside SyS rather than
    ''' replacing the object.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content), _
    Category("Propiedades SyS")> _
    Public Property SyS() As Propiedades
        Get
            Return m_SyS
        End Get
        Set(ByVal value As Propiedades)
            m_SyS = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        ' Created here so the event handlers never see a null SyS when the control is built in
        ' code.
        m_SyS = New Propiedades
    End Sub

    Private Sub GalveDex_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        ' sender is this control and its BackColor is set through late binding, which needs Option
        ' Strict Off.
        sender.BackColor = m_SyS.BackColorGotFocus
    End Sub

    Private Sub GalveDex_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        sender.BackColor = m_SyS.BackColorLostFocus
    End Sub

    Private Sub GalveDex_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' AutoTab is checked here as well as being passed to EC, so with AutoTab off, Enter never
        ' moves focus from KeyPress.
        If m_SyS.AutoTab = True Then EC(sender, e.KeyChar, m_SyS.AllowNullValue, True)
    End Sub

    ''' <summary>
    ''' Sends Tab only for Enter. With Vacio true it always does so. Otherwise the trimmed text must
    ''' be non-empty: text "  " stays put, while text "a" moves on.
    ''' </summary>
    Private Sub EC(ByRef Objeto As Object, ByVal KeyChar As Char, Optional ByRef Vacio As Boolean = False, Optional ByRef AutoTab As Boolean = True)
        If Vacio And KeyChar = ControlChars.Cr Then
            SendKeys.Send("{tab}")
        ElseIf Trim(Objeto.text) <> "" And KeyChar = ControlChars.Cr And AutoTab Then
            SendKeys.Send("{tab}")
        End If
    End Sub

    Private Sub GalveDex_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' When autocomplete is on, Enter is also handled here. Keys.Enter has code 13, so Chr
        ' gives ControlChars.Cr and EC treats it like Enter.
        If m_SyS.AutoTab = True And Me.AutoCompleteMode <> AutoCompleteMode.None Then EC(sender, Chr(e.KeyCode), m_SyS.AllowNullValue, True)
    End Sub
End Class
