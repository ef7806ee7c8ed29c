' A panel with a header tool strip that collapses to the strip's height and expands back to a
' remembered height, optionally keeping a second collapsible panel placed beneath it. The nested
' Propiedades object holds the state and the header logic. It reaches the strip and the owning
' panel through references that the constructor assigns after InitializeComponent. The buttons,
' the Collapsed property and a header double-click all go through ContraerExpandir, which swaps
' the visible button, resizes the panel and repositions the partner. Resize and Move events keep
' the remembered height and the partner's placement current.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Design
''' <summary>
''' ParentControlDesigner lets child controls be dropped onto the panel at design time.
''' </summary>
<Designer("System.Windows.Forms.Design.ParentControlDesigner,System.Design", GetType(System.ComponentModel.Design.IDesigner))> _
<ToolboxBitmap(GetType(SySCollapsiblePanel), "sys_Collapsible")> _
Public Class SySCollapsiblePanel

    'Delegate For Collapsed/Expanded Event
    Public Delegate Sub CollapseExpandEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    
    'Event For Event Handling
    Public Event CollapseExpand As CollapseExpandEventHandler

    Private m_Text As [String]
    Private m_SyS As Propiedades

    <CategoryAttribute("Propiedades SyS"), _
         DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Content)> _
    Public Property SyS() As Propiedades
        Get
            Return Me.m_SyS
        End Get
        Set(ByVal value As Propiedades)
            Me.m_SyS = value
        End Set
    End Property

    ''' <summary>
    ''' The property grid shows these options as one expandable node.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter))> _
    Public Class Propiedades
        Private m_CollapsibleButtonVisible As Boolean = True

        <Description("Establece la visibilidad del control para contraer ó expandir el panel."), _
        DefaultValue(True), _
        Category("Propiedades")> _
        Public Property CollapsibleButtonVisible() As Boolean
            Get
                Return Me.m_CollapsibleButtonVisible
            End Get
            Set(ByVal value As Boolean)
                Me.m_CollapsibleButtonVisible = value
                ' Both buttons are hidden first, then the one that matches the current state is
                ' shown again: Expandir while collapsed, Contraer while expanded. With the option
                ' off, both stay hidden.
                Me.ts.Items("tsbContraer").Visible = False
                Me.ts.Items("tsbExpandir").Visible = False
                If Me.m_CollapsibleButtonVisible = True Then
                    If Me.m_Collapsed = True Then
                        Me.ts.Items("tsbExpandir").Visible = True
                    ElseIf Me.m_Collapsed = False Then
                        Me.ts.Items("tsbContraer").Visible = True
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The panel's constructor sets ts and Parent; every property that reads tool strip items
        ''' depends on ts being assigned first.
        ''' </summary>
        Friend ts As ToolStrip, Parent As SySCollapsiblePanel
        Private m_Image As Image = Nothing

        Public Property Image() As Image
            Get
                ' Image, Text and HeaderBackColor keep no value of their own and read and write
                ' the header items directly, so they always reflect what the strip currently
                ' shows.
                Return Me.ts.Items("tsbImagen").Image
            End Get
            Set(ByVal value As Image)
                Me.ts.Items("tsbImagen").Image = value
            End Set
        End Property

        <EditorBrowsable(EditorBrowsableState.Always), _
        Browsable(True), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
        Public Property Text() As [String]
            Get
                Return ts.Items("lblTitulo").Text
            End Get
            Set(ByVal value As [String])
                Me.ts.Items("lblTitulo").Text = value
            End Set
        End Property

        ''' <summary>
        ''' Example: with ExpandedHeight 100 and a 25-pixel strip, collapsing sets Height to 25 and
        ''' puts the partner at Top + 26; expanding restores 100 and moves the partner to Top + 101.
        ''' </summary>
        Friend Sub ContraerExpandir()
            If Me.CollapsibleButtonVisible = True Then

                Me.Parent.ts.Items("tsbContraer").Visible = Not Me.m_Collapsed
                Me.Parent.ts.Items("tsbExpandir").Visible = Me.m_Collapsed
            End If
            ' Expanding restores the stored height, while collapsing keeps only the strip's height
            ' and so hides the panel body.
            If Me.m_Collapsed = False Then
                Parent.Height = Me.m_ExpandedHeight
            Else
                Me.Parent.Height = ts.Height
            End If

            If Not Me.m_PartnerPanel Is Nothing Then _
                Me.MoverAcoplarControlAsociado()
        End Sub

        Friend Sub MoverAcoplarControlAsociado()
            If Me.m_PartnerPanel Is Nothing Then Exit Sub
            ' The partner sits one pixel below the panel's bottom edge and takes the panel's Left
            ' and Width.
            Me.m_PartnerPanel.Top = Parent.Height + Parent.Top + 1
            If Parent.Left <> Me.m_PartnerPanel.Left Then _
                Me.PartnerPanel.Left = Me.Parent.Left
            If Parent.Width <> Me.m_PartnerPanel.Width Then _
                Me.PartnerPanel.Width = Me.Parent.Width
        End Sub

        Private m_Collapsed As Boolean = False

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), _
         DefaultValue(False)> _
        Public Property Collapsed() As Boolean
            Get
                Return Me.m_Collapsed
            End Get
            Set(ByVal value As Boolean)
                Me.m_Collapsed = value
                Me.ContraerExpandir()
            End Set
        End Property

        Private m_ExpandedHeight As Integer
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), _
        DefaultValue(100)> _
        Public Property ExpandedHeight() As Integer
            Get
                Return Me.m_ExpandedHeight
            End Get
            Set(ByVal value As Integer)
                Me.m_ExpandedHeight = value
            End Set
        End Property


        <Category("Propiedades"), _
        DefaultValue(GetType(Color), "System.Drawing.Color.SteelBlue"), _
        Description("Establece el color del encabezado.")> _
        Public Property HeaderBackColor() As Color
            Get
                Return Me.ts.BackColor
            End Get
            Set(ByVal value As Color)
                Me.ts.BackColor = value
            End Set
        End Property

        Friend m_PartnerPanel As Control

        <Category("Propiedades"), _
        DefaultValue("(Ninguno)"), _
        Description("Establece el control asociado para ser movido cuando el panel se cierre o expande.")> _
        Public Property PartnerPanel() As Control
            Get
                Return m_PartnerPanel
            End Get

            Set(ByVal value As Control)
                m_PartnerPanel = value
                ' Only another SySCollapsiblePanel is kept; any other control, Nothing, or the
                ' owning panel itself is stored as Nothing.
                If Not TypeOf m_PartnerPanel Is SySCollapsiblePanel Then
                    m_PartnerPanel = Nothing
                ElseIf TypeOf m_PartnerPanel Is SySCollapsiblePanel _
                And m_PartnerPanel Is Parent Then
                    m_PartnerPanel = Nothing
                End If

            End Set
        End Property
    End Class

    Private Sub SySCollapsiblePanel_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) _
     Handles Me.ControlAdded
        ' After every added child, the header strip is pushed to the back of the z-order; in
        ' WinForms docking, the back-most docked control claims its edge first.
        Me.ts.SendToBack()

    End Sub

    Public Sub New()
        MyBase.New()
        ' m_SyS must exist before InitializeComponent because the Resize and Move handlers read it
        ' whenever they run.
        Me.m_SyS = New Propiedades()
        InitializeComponent()
        ' The strip exists only after InitializeComponent, so the links are set here;
        ' ExpandedHeight starts at the designed height, and Parent is set last.
        Me.m_SyS.ts = Me.ts
        Me.m_SyS.ExpandedHeight = Me.Height
        Me.m_SyS.Parent = Me
    End Sub

    Private Sub tsbExpandir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbExpandir.Click
        ' The Collapsed setter applies the new layout, and the event then reports the clicked
        ' button as sender.
        Me.m_SyS.Collapsed = False
        Me.m_SyS.ContraerExpandir()
        RaiseEvent CollapseExpand(sender, e)
    End Sub

    Private Sub tsbContraer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbContraer.Click
        Me.m_SyS.Collapsed = True
        Me.m_SyS.ContraerExpandir()
        RaiseEvent CollapseExpand(sender, e)
    End Sub

#Region "Events"

    Private Sub SySCollapsible_Resize(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles Me.Resize
        ' Only an expanded panel records its height, so the resize that collapsing causes leaves
        ' the height to restore unchanged.
        If Me.m_SyS.Collapsed = False Then _
            Me.m_SyS.ExpandedHeight = Me.Height
        If Not Me.m_SyS.m_PartnerPanel Is Nothing Then Me.m_SyS.MoverAcoplarControlAsociado()

    End Sub

    Private Sub SySCollapsible_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
     Handles Me.FontChanged
        ' The title label follows the panel's Font and ForeColor, so those panel properties style
        ' the header text.
        Me.lblTitulo.Font = Me.Font

    End Sub

    Private Sub SySCollapsible_ForeColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
     Handles Me.ForeColorChanged
        Me.lblTitulo.ForeColor = Me.ForeColor

    End Sub

    Private Sub SySCollapsiblePanel_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move
        If Me.m_SyS.PartnerPanel Is Nothing Then Exit Sub
        Me.m_SyS.MoverAcoplarControlAsociado()
    End Sub

    Private Sub ts_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles ts.MouseDoubleClick
        ' A double-click on the header toggles the state only while the buttons are enabled, and
        ' unlike the button handlers it raises no CollapseExpand event.
        If m_SyS.CollapsibleButtonVisible = True Then _
            m_SyS.Collapsed = Not m_SyS.Collapsed
    End Sub
#End Region

    Private Sub SySCollapsiblePanel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load


    End Sub
End Class
