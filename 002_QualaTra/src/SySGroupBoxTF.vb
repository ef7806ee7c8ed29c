' Hosts a group box whose caption is followed by an rbtSi/rbtNo radio-button pair in a panel, and
' enables or disables the controls placed on it from that pair. Text and Checked pass through to
' the caption and to rbtSi. Resize puts grp 7 pixels down with pnl at the top, and Paint measures
' the caption to slide pnl to the right of it. Both radio handlers share one flag so that a switch
' raises CheckedChanged once. Each change, like each added control, re-applies the enabled state
' to every child except grp and pnl.
Imports System.ComponentModel

<Drawing.ToolboxBitmap(GetType(SySTextBoxButton), "sys_GroupBoxTF")> _
<Designer("System.Windows.Forms.Design.ParentControlDesigner,System.Design", GetType(System.ComponentModel.Design.IDesigner))> _
Partial Public Class SySGroupBoxTF

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

    Private m_Text As String
    ''' <summary>
    ''' Last caption size measured in Paint; only its width is used, to place pnl after the caption.
    ''' </summary>
    Private m_StringSize As New SizeF
    ''' <summary>
    ''' The two radio handlers toggle this flag: the first CheckedChanged of a switch sets it and
    ''' the second clears it, so one switch raises the public event once.
    ''' </summary>
    Private m_blnCheckedChangedEjecutado As Boolean
    Public Event CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    <EditorBrowsable(ComponentModel.EditorBrowsableState.Always), _
    Browsable(True), _
    DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Visible), [DefaultValue]("")> _
    Public Overrides Property Text() As String
        Get
            Return grp.Text
        End Get
        Set(ByVal Value As String)
            grp.Text = Value
            ' Re-runs the layout of grp and pnl; the panel's horizontal place follows the caption
            ' width on the paint that Invalidate asks for.
            GroupBoxTF_Resize(Me, New System.EventArgs)
            Me.Invalidate()
        End Set
    End Property

    <EditorBrowsable(ComponentModel.EditorBrowsableState.Always), _
    Browsable(True), _
    DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Visible), [DefaultValue](False)> _
    Public Property Checked() As Boolean
        Get
            Checked = rbtSi.Checked
        End Get
        Set(ByVal Value As Boolean)
            ' False checks rbtNo rather than unchecking rbtSi, so one button of the pair is chosen
            ' explicitly; the buttons' own handlers then update the enabled state.
            If Value Then rbtSi.Checked = True Else rbtNo.Checked = True
        End Set
    End Property

    Private Sub GroupBoxTF_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        m_StringSize = e.Graphics.MeasureString(grp.Text, grp.Font)
        ' Example: a caption measured at 60.4 pixels wide puts the panel's left edge at 65.
        pnl.Left = CInt(m_StringSize.Width + 5)
    End Sub

    Private Sub GroupBoxTF_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Any error in the layout is skipped, and the following line still runs.
        On Error Resume Next
        ' The 7-pixel offset leaves room above the group box's border for pnl, which sits at Top 0
        ' over the caption line.
        grp.SetBounds(0, 7, Me.Width, Me.Height - 7)
        pnl.Top = 0
    End Sub

    Private Sub DesactivarObjetosGroupBox()
        Dim i As Integer
        For i = 0 To Me.Controls.Count - 1
            If Me.Controls(i).Name <> "grp" And Me.Controls(i).Name <> "pnl" Then
                'Se pone siempre rbtSi porque podría estar el No seleccionado
                Me.Controls(i).Enabled = rbtSi.Checked
            End If
        Next
    End Sub

    Private Sub rbtNo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtNo.CheckedChanged
        grp.Enabled = rbtSi.Checked
        DesactivarObjetosGroupBox()
        ' Example: switching from No to Si fires both buttons' CheckedChanged. Whichever comes
        ' first raises the event and sets the flag, and the second only clears it, ready for the
        ' next switch.
        If Not m_blnCheckedChangedEjecutado Then
            RaiseEvent CheckedChanged(sender, e)
            m_blnCheckedChangedEjecutado = True
        Else
            m_blnCheckedChangedEjecutado = False
        End If
    End Sub

    Private Sub rbtSi_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtSi.CheckedChanged
        grp.Enabled = rbtSi.Checked
        DesactivarObjetosGroupBox()
        If Not m_blnCheckedChangedEjecutado Then
            RaiseEvent CheckedChanged(sender, e)
            m_blnCheckedChangedEjecutado = True
        Else
            m_blnCheckedChangedEjecutado = False
        End If
    End Sub

    Private Sub GroupBoxTF_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles MyBase.ControlAdded
        ' Added controls are brought in front of grp so they are drawn over it rather than behind
        ' it. Re-running the enable step makes them follow the current rbtSi choice.
        If e.Control.Name <> "grp" And e.Control.Name <> "pnl" Then e.Control.BringToFront()
        DesactivarObjetosGroupBox()
    End Sub

End Class
