' Extends the list box with focus colours and an Enter-to-Tab option, all held in one nested
' settings object that can be edited in the designer. GotFocus and LostFocus repaint the
' background from that object, and KeyPress turns Enter into a Tab keystroke when AutoTab is on.
Imports System.ComponentModel
Imports System.Windows.Forms

<Drawing.ToolboxBitmap(GetType(SySListBox), "sys_ListBox")> _
Public Class SySListBox
    Inherits System.Windows.Forms.ListBox

    Public Sub New()
        MyBase.new()
        ' Created here because the handlers below read it without a null check, so SyS must not be
        ' set to Nothing.
        m_Sys = New Propiedades
    End Sub

    Private m_Sys As Propiedades
    ''' <summary>
    ''' Content serialization makes the designer write out the nested object's own properties
    ''' instead of replacing the object.
    ''' </summary>
    <Category("Propiedades SyS"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> Public Property SyS() As Propiedades
        Get
            Return m_Sys
        End Get
        Set(ByVal Value As Propiedades)
            m_Sys = Value
        End Set
    End Property

    Private Sub SySListBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        sender.BackColor = m_Sys.BackColorGotFocus
    End Sub

    Private Sub SySListBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus
        sender.BackColor = m_Sys.BackColorLostFocus
    End Sub

    Private Sub SySListBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' SendKeys.Send queues a Tab, so focus moves to the next control in tab order as if the
        ' user had pressed Tab.
        If m_Sys.AutoTab And e.KeyChar = ControlChars.Cr Then SendKeys.Send("{tab}")
    End Sub

    ''' <summary>
    ''' The expandable converter shows these settings as a collapsible group under SyS in the
    ''' property grid. The defaults are the Info colour on focus, the Window colour off focus, and
    ''' AutoTab on.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter))> Public Class Propiedades
        Private m_BackColorGotFocus As Color = System.Drawing.SystemColors.Info
        Private m_BackColorLostFocus As Color = System.Drawing.SystemColors.Window
        Private m_AutoTab As Boolean = True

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
        Public Property AutoTab() As Boolean
            Get
                AutoTab = m_AutoTab
            End Get
            Set(ByVal Value As Boolean)
                m_AutoTab = Value
            End Set
        End Property

    End Class
End Class
