' A WinForms check box with a nested Propiedades object of designer-editable options. When the box
' gains focus it can check itself, and pressing Enter can move focus on as Tab would. Boxes that
' share a RadioGroupIndex of zero or more act like radio buttons. On each check change, the box
' climbs to its topmost ancestor and collects every checked box in that tree with the same index.
' It then unchecks all of them but itself, or checks itself again if the group would be left empty
' and AllowNull is off.
Imports System.ComponentModel
<ToolboxBitmap(GetType(SySCheckBox), "sys_CheckBox")> _
Public Class SySCheckBox
    Inherits System.Windows.Forms.CheckBox

    Public Sub New()
        MyBase.New()
        ' The options object is created here so the event handlers, which read m_SyS without a
        ' null check, find an instance from construction on.
        m_SyS = New Propiedades()
    End Sub

    ''' <summary>
    ''' Content serialization makes the designer write each option value into the form's code
    ''' instead of replacing the whole object.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    <CategoryAttribute("Propiedades SyS")> _
    Public Property SyS() As Propiedades
        Get
            Return m_SyS
        End Get

        Set(ByVal value As Propiedades)
            m_SyS = value
        End Set
    End Property

    Private m_SyS As Propiedades

    Private Sub SySCheckBox_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Enter
        ' With AutoCheckFocus on, entering the box by Tab or by click checks it, and that change
        ' then runs the grouping logic in OnCheckedChanged.
        If m_SyS.AutoCheckFocus Then
            Checked = True
        End If
    End Sub

    Private Sub SySCheckBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Enter arrives as a carriage return. SendKeys sends Tab, so focus moves to the next control
        ' in tab order.
        If e.KeyChar = ControlChars.Cr And m_SyS.AutoTab = True Then
            SendKeys.Send("{tab}")
        End If
    End Sub

#Region "Funciones de Agrupación"
    ''' <summary>
    ''' Ocurre cuando el check cambia.
    ''' </summary>
    Protected Overrides Sub OnCheckedChanged(ByVal e As System.EventArgs)
        ' Example: A and B share index 2 and A is checked. Checking B gives the list [A, B], count
        ' 2, so A is unchecked; A's own change then finds only [B], count 1, and does nothing.
        ' Unchecking B alone gives count 0, so with AllowNull off B is checked again.
        Dim RadioGroup As List(Of SySCheckBox) = Nothing
        'Establecemos un tipo de agrupamiento.'
        If m_SyS.RadioGroupIndex >= 0 And Me.Parent IsNot Nothing Then 'Agrupamos
            RadioGroup = FindRadioGroupList()

            'RadioGroup.Count = 0 - No checkeado'
            If RadioGroup.Count = 0 And Not DesignMode And m_SyS.m_AllowNull = False Then
                Checked = True
            ElseIf RadioGroup.Count > 1 Then
                'Si estamos marcando otro radio, desmarcamos a los demás'
                For Each ChkBox As SySCheckBox In RadioGroup
                    If ChkBox Is Me Then
                        'Nada
                    Else
                        ChkBox.Checked = False
                    End If
                Next
            End If

        End If
        ' The base call comes after the rest of the group has been adjusted, so this box's
        ' CheckedChanged subscribers are notified only once the other boxes are unchecked.
        MyBase.OnCheckedChanged(e)
    End Sub

    ''' <summary>
    ''' Walks source depth-first, descending into any control that has children, and returns only
    ''' the checked SySCheckBox controls whose RadioGroupIndex equals this box's; the result can
    ''' include this box itself.
    ''' </summary>
    Public Function GetAllCheckBox(ByVal source As Control) As List(Of SySCheckBox)
        Dim list As List(Of SySCheckBox) = New List(Of SySCheckBox)

        For Each Ctrl As Control In source.Controls
            If Ctrl.Controls.Count > 0 Then
                list.AddRange(GetAllCheckBox(Ctrl))
            End If
            If TypeOf Ctrl Is SySCheckBox AndAlso _
             CType(Ctrl, SySCheckBox).Checked = True AndAlso _
             Me.SyS.RadioGroupIndex = CType(Ctrl, SySCheckBox).SyS.RadioGroupIndex Then
                list.Add(CType(Ctrl, SySCheckBox))
            End If
        Next
        Return list
    End Function

    Private Function FindRadioGroupList() As List(Of SySCheckBox)
        ' Follows Parent links until one has no parent, so the group search covers the whole
        ' top-level container and not just the box's own panel; this needs Me.Parent to be set,
        ' which the caller checks.
        Dim Parent As Control = Nothing, ParentFound As Boolean = False
        Parent = Me.Parent
        Do
            If Parent.Parent Is Nothing Then
                ParentFound = True
                Exit Do
            Else
                Parent = Parent.Parent
            End If
        Loop Until ParentFound

        Return GetAllCheckBox(Parent)

    End Function
#End Region

    ''' <summary>
    ''' Descripción de las propiedades agrupadas
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter))> _
    Public Class Propiedades
        ''' <summary>
        ''' These fields are Friend so the outer class can read them directly; m_AllowNull defaults
        ''' to False, so a grouped box cannot leave its group empty outside design mode.
        ''' </summary>
        Friend m_AutoTab As Boolean = True
        Friend m_RadioGroupIndex As Integer = -1
        Private m_AutoCheckFocus As Boolean = False
        Friend m_AllowNull As Boolean

        <Browsable(True), _
        DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), _
         DefaultValue(False)> _
        Public Property AutoCheckFocus() As Boolean
            Get
                Return m_AutoCheckFocus
            End Get

            Set(ByVal value As Boolean)
                m_AutoCheckFocus = value
            End Set
        End Property

        <Browsable(True), _
        DefaultValue(True), _
        Description("AutoTab"), _
        DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
        Public Property AutoTab() As Boolean
            Get
                Return m_AutoTab
            End Get

            Set(ByVal value As Boolean)
                m_AutoTab = value
            End Set
        End Property

        <DefaultValue(-1), _
        DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
        <Browsable(True)> _
        <Description("Indice de agrupación")> _
        Public Property RadioGroupIndex() As Integer
            Get
                Return m_RadioGroupIndex
            End Get

            Set(ByVal value As Integer)
                If value < -1 Then
                    ' Values below -1 are rejected: -1 means ungrouped, and any value from 0 up
                    ' names a group.
                    Throw New Exception("RadiogroudIndex Inválido.")
                Else
                    m_RadioGroupIndex = value
                End If
            End Set
        End Property

        <DefaultValue(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), Browsable(True)> _
        Public Property AllowNull() As Boolean
            Get
                Return m_AllowNull
            End Get
            Set(value As Boolean)
                m_AllowNull = value
            End Set
        End Property
    End Class

End Class
