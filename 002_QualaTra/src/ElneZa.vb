' Extends DataGridView with a Col property that takes and returns a String but stores it in an
' Integer field.
Imports System.Windows.Forms
Imports System.Diagnostics


Public Class ElneZa
    Inherits DataGridView
    Private m_Col As Integer
    <MonitoringDescription("prueba")> _
    Public Property Col() As String
        Get
            Return m_Col
        End Get
        Set(ByVal value As String)
            m_Col = value
        End Set
    End Property

End Class
