''' <summary>
''' Strip that holds the tab labels for DockManager.
''' </summary>
Friend Class tlbTab


    Private m_Tabs As _Tabs

    Public Property Tabs() As _Tabs
        Get
            Return m_Tabs
        End Get
        Set(ByVal value As _Tabs)

        End Set
    End Property


    Private Sub tlbTab_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The height is forced back to 15 on every resize, whatever size the designer set.
        Me.Height = 15
    End Sub

    Public Sub New()

        ' Llamada necesaria para el Diseñador.
        InitializeComponent()
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

        m_Tabs = New _Tabs
    End Sub

    Private Sub tlbTab_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
