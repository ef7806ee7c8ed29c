Imports System.ComponentModel

''' <summary>
''' Radio button that turns Enter into Tab while AutoTab is set.
''' </summary>
Public Class SySRadioButton
    Inherits System.Windows.Forms.RadioButton

    Public Sub New()
        MyBase.New()
        m_SyS = New Propiedades()
    End Sub

    Private m_SyS As Propiedades
    <Category("Propiedades SyS"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public Property SyS() As Propiedades
        Get
            Return m_SyS
        End Get
        Set(ByVal value As Propiedades)
            m_SyS = value
        End Set
    End Property

    Private Sub SySRadioButton_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Enter arrives as a carriage return. SendKeys sends Tab, so focus moves to the next control.
        If m_SyS.AutoTab And e.KeyChar = ControlChars.Cr Then SendKeys.Send("{tab}")
    End Sub

    <TypeConverter(GetType(ExpandableObjectConverter))> _
    Public Class Propiedades
        Private m_AutoTab As Boolean = True

        <DefaultValue(True)> _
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
