' A panel that stacks radio items top to bottom owns a collection of them, and adding an item
' through that collection makes the panel its parent so it shows in the flow. At design time the
' panel's designer offers verbs; "Add Item" creates a sited item through the designer host and
' adds it inside a transaction framed by component-change notifications. Each item gets its own
' designer that locks it, so the flow layout alone decides where it sits.
Imports System.ComponentModel
Imports System
Imports System.Collections
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports System.ComponentModel.Design

Friend Class DesignerRadioButtonGroup
    Inherits ControlDesigner


    ''' <summary>
    ''' Holds the designed panel; it stays Nothing until Initialize runs.
    ''' </summary>
    Dim MyControl As RadioButtonGroup

    Public Sub New()
        MyBase.New()
    End Sub


    Public Overrides Sub Initialize(ByVal component As IComponent)


        MyBase.Initialize(component)
        ' Implicit narrowing from IComponent; the Designer attribute attaches this designer only
        ' to RadioButtonGroup.
        MyControl = component

    End Sub


    Public Overrides ReadOnly Property Verbs() As DesignerVerbCollection
        Get


            Dim verbCollection As DesignerVerbCollection = New DesignerVerbCollection()
            ' A new collection is built on every read of Verbs.
            verbCollection.Add(New DesignerVerb("Edit Items", AddressOf EditItems))
            verbCollection.Add(New DesignerVerb("Add Item", AddressOf AddItem))
            Return verbCollection

        End Get
    End Property

    Private Sub AddItem()

        Dim oNewButton As RadioGroupItem
        Dim idhSvc As IDesignerHost = DirectCast(GetService(GetType(IDesignerHost)), IDesignerHost)
        Dim componentchangeservice As IComponentChangeService = DirectCast(GetService(GetType(IComponentChangeService)), IComponentChangeService)
        ' Groups the creation and the add into one undoable unit labelled "Add Button".
        Dim txTran As DesignerTransaction = idhSvc.CreateTransaction("Add Button")

        ' CreateComponent sites the button in the design container, so it gets a name and is
        ' serialized with the form.
        oNewButton = idhSvc.CreateComponent(GetType(RadioGroupItem))
        ' The Changing/Changed pair around the add tells the designer that Items changed, so the
        ' new entry is written to code and can be undone.
        componentchangeservice.OnComponentChanging(MyControl, Nothing)
        MyControl.Items.Add(oNewButton)
        componentchangeservice.OnComponentChanged(MyControl, Nothing, Nothing, Nothing)
        txTran.Commit()
        Return

    End Sub

    Private Sub EditItems(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim EditList As New frmEditItems

        If EditList.ShowDialog = Windows.Forms.DialogResult.OK Then

            Dim designerHost As IDesignerHost = CType(Me.Component.Site.GetService(GetType(IDesignerHost)), IDesignerHost)
            If Not designerHost Is Nothing Then
                Dim tempDesignerTransaction As System.ComponentModel.Design.DesignerTransaction = designerHost.CreateTransaction
                Try


                    tempDesignerTransaction.Commit()

                Catch
                    tempDesignerTransaction.Cancel()
                End Try
            End If
        End If
        ' The dialog is disposed whether or not the user pressed OK.
        EditList.Dispose()

    End Sub

    Private Sub SetControlProperty(ByVal property_name As String, ByVal value As Object)

    End Sub

End Class


<ToolboxItem(False)> _
<Designer(GetType(DesignerRadioButtonItem))> _
<DesignTimeVisible(False)> Public Class RadioGroupItem
    Inherits RadioButton


    ''' <summary>
    ''' Back-reference to the owning panel, set by the collection's Add and cleared by its Remove.
    ''' </summary>
    Friend RadioButtonGroup As RadioButtonGroup = Nothing

End Class

Friend Class DesignerRadioButtonItem
    Inherits ControlDesigner

    Dim MyControl As RadioGroupItem

    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Sub Initialize(ByVal component As IComponent)


        MyBase.Initialize(component)
        MyControl = component

    End Sub


    Public Overrides ReadOnly Property SelectionRules() As SelectionRules

        Get
            ' Locked stops the item from being moved or resized on the design surface.
            Return System.Windows.Forms.Design.SelectionRules.Locked
        End Get
    End Property


End Class

''' <summary>
''' Container of RadioGroupItem options, one choice among them. The top-down flow lays the items
''' one under another as they are added.
''' </summary>
<Designer(GetType(DesignerRadioButtonGroup))> _
Public Class RadioButtonGroup
    Inherits FlowLayoutPanel

    Private m_Items As RadioGroupItemCollection

    Public Sub New()
        MyBase.New()
        ' The collection keeps this panel so its Add can parent each new item here.
        m_Items = New RadioGroupItemCollection(Me)
        Me.FlowDirection = FlowDirection.TopDown
    End Sub

    ''' <summary>
    ''' Content visibility makes the designer serialize calls that add the items, since the property
    ''' itself cannot be assigned.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Items() As RadioGroupItemCollection
        Get
            Return m_Items
        End Get
    End Property
End Class

Public Class RadioGroupItemCollection
    Inherits CollectionBase

    Private RadioButtonGroup As RadioButtonGroup

    Friend Sub New(ByVal RadioButtonGroup As RadioButtonGroup)
        MyBase.new()
        Me.RadioButtonGroup = RadioButtonGroup
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Integer) As RadioGroupItem
        Get
            ' An index outside the list throws from the underlying list before the cast runs.
            Return CType(Me.List.Item(Index), RadioGroupItem)
        End Get
    End Property

    Public Function Contains(ByVal Item As RadioGroupItem) As Boolean
        Return MyBase.List.Contains(Item)
    End Function

    Public Function Add(ByVal Item As RadioGroupItem) As Integer
        Dim nIndex As Integer = MyBase.List.Add(Item)

        Item.RadioButtonGroup = Me.RadioButtonGroup
        ' Setting Parent puts the item in this panel's controls, and the top-down flow places it
        ' after the earlier items.
        Item.Parent = Me.RadioButtonGroup
        Item.Show()

        Return nIndex
    End Function

    Public Sub Remove(ByVal Item As RadioGroupItem)
        MyBase.List.Remove(Item)
        Item.RadioButtonGroup = Nothing
        ' Clearing Parent takes the item off the panel but does not dispose it.
        Item.Parent = Nothing
    End Sub
End Class
