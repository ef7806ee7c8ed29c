' A checked list box with a nested Propiedades options object that the form designer edits as one
' expandable entry. While the control has focus its background is BackColorGotFocus, and it
' returns to BackColorLostFocus when focus leaves; with AutoTab on, Enter moves focus to the next
' control.
Imports System.ComponentModel
<ToolboxBitmap(GetType(SySCheckedListBox), "sys_CheckedListBox")> _
Public Class SySCheckedListBox
    Inherits CheckedListBox

    Public Sub New()
        MyBase.New()
        ' Created in the constructor because the focus and key handlers read m_SyS without
        ' checking for Nothing.
        m_SyS = New Propiedades()
    End Sub

    <Category("Propiedades SyS")> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public Property SyS() As Propiedades
        Get
            Return m_SyS
        End Get

        Set(ByVal value As Propiedades)
            m_SyS = value
        End Set
    End Property

    Private m_SyS As Propiedades

    Private Sub SySCheckedListBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Enter arrives as a carriage return. SendKeys moves focus on as Tab would.
        If m_SyS.AutoTab = True And e.KeyChar = ControlChars.Cr Then
            SendKeys.Send("{tab}")
        End If
    End Sub

    Private Sub SySCheckedListBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        ' sender is typed Object, so BackColor is assigned through late binding; sender is this
        ' control, because the handler handles only its own event.
        sender.BackColor = m_SyS.BackColorGotFocus
    End Sub

    Private Sub SySCheckedListBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        sender.BackColor = m_SyS.BackColorLostFocus
    End Sub

    <TypeConverter(GetType(ExpandableObjectConverter))> _
    Public Class Propiedades
        ''' <summary>
        ''' The defaults are the system tooltip colour for focus and the normal window colour
        ''' otherwise, so the highlight follows the user's colour scheme.
        ''' </summary>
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
End Class
