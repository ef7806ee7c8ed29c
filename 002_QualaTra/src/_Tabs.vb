''' <summary>
''' Holds the tab labels as a 1-based VB Collection keyed by label Name, so Item accepts either a
''' position or that name.
''' </summary>
Public Class _Tabs
    Private mCol As Collection

    Private m_Tab As Label = New Label

    Public Function Add(ByRef Tab As Label) As Label

        ' A Name already in the collection makes Add throw, so each label needs a unique Name.
        mCol.Add(Tab, Tab.Name)

        Add = Tab

    End Function

    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As Label
        Get
            Item = mCol.Item(vntIndexKey)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = mCol.Count
        End Get
    End Property

    Public Sub Remove(ByRef vntIndexKey As Object)
        mCol.Remove(vntIndexKey)
    End Sub

    Public Sub New()
        mCol = New Collection

    End Sub

End Class
