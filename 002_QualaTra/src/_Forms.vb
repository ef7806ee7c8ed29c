' Keeps the forms docked in a DockManager, keyed by form Name. Add stores the form and then builds
' a tab label for it. The label is put into the manager's tlb.Tabs and tlb.Controls, and
' ShowLabels places all tabs in a row. The DockManager field must be set before Add is called.
Imports System.Windows.Forms.Form
Imports System.Windows.Forms.Label

Public Class _Forms
    Private mCol As Collection

    Public DockManager As DockManager
    Private WithEvents lbl As Label

    Public Function Add(ByRef Form As Form) As Form

        ' VB Collection throws ArgumentException on a key already present, so two forms with the
        ' same Name cannot be added.
        mCol.Add(Form, Form.Name)

        Add = Form


        AddTab(Form)

    End Function


    Private Sub AddTab(ByVal Form As Form)
        ' lbl is replaced on each call, so it refers only to the most recent tab.
        lbl = New Label

        lbl.Name = "lbl" & Form.Name
        lbl.BorderStyle = BorderStyle.FixedSingle
        lbl.Text = Form.Text

        lbl.AutoSize = True

        lbl.Location = New Point(0, 0)
        lbl.Size = New Size(0, 0)

        AddHandler lbl.Click, AddressOf lbl_Click


        DockManager.tlb.Tabs.Add(lbl)

        ShowLabels()
    End Sub


    Private Sub ShowLabels()

        DockManager.tlb.Controls.Add(lbl)

        ' Each tab starts where the previous one ends: widths 40 and 55 put tab 2 at 40 and tab 3
        ' at 95. The count comes from tlb.Controls, so that collection must hold only tab labels.
        For i As Integer = 1 To DockManager.tlb.Controls.Count
            If i > 1 Then
                DockManager.tlb.Tabs.Item(i).Left = DockManager.tlb.Tabs.Item(i - 1).Left + DockManager.tlb.Tabs.Item(i - 1).Width
            End If
            DockManager.tlb.Tabs.Item(i).Show()
        Next

    End Sub


    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As Form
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

    Private Sub lbl_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Shows the clicked label's name, which is "lbl" followed by its form's Name.
        MsgBox(sender.name)
    End Sub
End Class
