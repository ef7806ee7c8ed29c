' Hosts the forms held in its _Forms collection inside itself. ShowForm turns the form at a given
' position into a borderless child that fills this control, shows it, and bolds the tab label at
' the same position in tlb.Tabs.
Imports System.Windows.Forms.ToolStrip
Imports System.Windows.Forms

Public Class DockManager


    Private m_Forms As _Forms

    Public Property Forms() As _Forms
        Get
            Return m_Forms
        End Get
        Set(ByVal value As _Forms)

        End Set
    End Property


    ''' <summary>
    ''' Index is 1-based, because both collections are VB Collections. Forms and tabs are added
    ''' together, so Index 2 picks the second form and its own tab.
    ''' </summary>
    Public Sub ShowForm(ByVal Index As Integer)
        m_Forms.Item(Index).TopLevel = False
        m_Forms.Item(Index).Parent = Me
        m_Forms.Item(Index).FormBorderStyle = Windows.Forms.FormBorderStyle.None
        m_Forms.Item(Index).Dock = DockStyle.Fill
        m_Forms.Item(Index).Show()

        Dim f As New System.Drawing.Font(tlb.Tabs(Index).Font, Drawing.FontStyle.Bold)

        tlb.Tabs.Item(Index).Font = f
    End Sub


    Public Sub New()

        ' Llamada necesaria para el Diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

        m_Forms = New _Forms
        ' _Forms.Add reaches tlb through this back-reference, so it must be set before any form is
        ' added.
        m_Forms.DockManager = Me


    End Sub
End Class
