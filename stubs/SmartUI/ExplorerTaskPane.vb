' Stand-in for the Xceed SmartUI explorer task pane, which can't be had here: a panel that lists
' its groups, each a heading over its tasks; a task is a link that raises Click.
Namespace Xceed.SmartUI.Controls.ExplorerTaskPane

    Public Class SmartExplorerTaskPane
        Inherits FlowLayoutPanel

        Private ReadOnly m_Items As SmartItemCollection
        Private m_ImageList As ImageList
        Friend ReadOnly ToolTip As New ToolTip()

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
            m_Items = New SmartItemCollection(AddressOf AddGroup)
            Dock = DockStyle.Left
            FlowDirection = FlowDirection.TopDown
            WrapContents = False
            AutoScroll = True
            BackColor = Color.FromArgb(123, 154, 231)
        End Sub

        Private Sub AddGroup(ByVal item As Object)
            Dim g As Group = CType(item, Group)
            g.Pane = Me
            Controls.Add(g.Box)
        End Sub

        Public ReadOnly Property Items() As SmartItemCollection
            Get
                Return m_Items
            End Get
        End Property

        Public Property ItemsImageList() As ImageList
            Get
                Return m_ImageList
            End Get
            Set(ByVal Value As ImageList)
                m_ImageList = Value
                For Each box As Control In Controls
                    CType(box.Tag, Group).ApplyPane()
                Next
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A heading with its text and image, and below it the group's tasks.
    ''' </summary>
    Public Class Group
        Friend ReadOnly Box As New FlowLayoutPanel()
        Private ReadOnly m_Heading As New Label()
        Private ReadOnly m_Items As SmartItemCollection
        Private ReadOnly m_Tasks As New List(Of Task)
        Private m_Pane As SmartExplorerTaskPane

        Public Sub New(ByVal text As String, ByVal imageIndex As Integer)
            m_Items = New SmartItemCollection(AddressOf AddTask)
            Box.Tag = Me
            Box.FlowDirection = FlowDirection.TopDown
            Box.WrapContents = False
            Box.AutoSize = True
            Box.BackColor = Color.White
            Box.Margin = New Padding(8)
            m_Heading.AutoSize = False
            m_Heading.Size = New Size(160, 22)
            m_Heading.Font = New Font(m_Heading.Font, FontStyle.Bold)
            m_Heading.ImageAlign = ContentAlignment.MiddleLeft
            Box.Controls.Add(m_Heading)
            Me.Text = text
            Me.ImageIndex = imageIndex
        End Sub

        Private Sub AddTask(ByVal item As Object)
            Dim t As Task = CType(item, Task)
            m_Tasks.Add(t)
            t.Group = Me
            Box.Controls.Add(t.Link)
            ApplyPane()
        End Sub

        Friend Property Pane() As SmartExplorerTaskPane
            Get
                Return m_Pane
            End Get
            Set(ByVal Value As SmartExplorerTaskPane)
                m_Pane = Value
                ApplyPane()
            End Set
        End Property

        Friend Sub ApplyPane()
            If IsNothing(m_Pane) Then Return
            m_Heading.ImageList = m_Pane.ItemsImageList
            For Each t As Task In m_Tasks
                t.Link.ImageList = m_Pane.ItemsImageList
                m_Pane.ToolTip.SetToolTip(t.Link, t.ToolTipText)
            Next
        End Sub

        Public ReadOnly Property Items() As SmartItemCollection
            Get
                Return m_Items
            End Get
        End Property

        Public Property Text() As String
            Get
                Return m_Heading.Text
            End Get
            Set(ByVal Value As String)
                m_Heading.Text = Value
            End Set
        End Property

        Public Property ImageIndex() As Integer
            Get
                Return m_Heading.ImageIndex
            End Get
            Set(ByVal Value As Integer)
                m_Heading.ImageIndex = Value
            End Set
        End Property

        Public Property Image() As Image
            Get
                Return m_Heading.Image
            End Get
            Set(ByVal Value As Image)
                m_Heading.Image = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A link in its group. Clicking it raises Click; while the mouse is over it, it takes the
    ''' Over font, colour and image.
    ''' </summary>
    Public Class Task
        Friend ReadOnly Link As New LinkLabel()
        Friend Group As Group
        Private m_ImageIndex As Integer = -1
        Private m_Visible As Boolean = True
        Private m_ToolTipText As String = ""
        Private m_NormalFont As Font
        Private m_NormalForeColor As Color

        Public Event Click(ByVal sender As Object, ByVal e As SmartItemClickEventArgs)

        Public Sub New(ByVal text As String)
            Me.New(text, -1)
        End Sub

        Public Sub New(ByVal text As String, ByVal imageIndex As Integer)
            Link.AutoSize = True
            Link.MaximumSize = New Size(160, 0)
            Link.ImageAlign = ContentAlignment.MiddleLeft
            Me.Text = text
            Me.ImageIndex = imageIndex
            AddHandler Link.LinkClicked, Sub(sender, e) RaiseEvent Click(Me, New SmartItemClickEventArgs())
            AddHandler Link.MouseEnter, AddressOf ShowOver
            AddHandler Link.MouseLeave, AddressOf ShowNormal
        End Sub

        Private Sub ShowOver(ByVal sender As Object, ByVal e As EventArgs)
            m_NormalFont = Link.Font
            m_NormalForeColor = Link.LinkColor
            If Not IsNothing(OverFont) Then Link.Font = OverFont
            If Not OverForeColor.IsEmpty Then Link.LinkColor = OverForeColor
            If OverImageIndex >= 0 Then Link.ImageIndex = OverImageIndex
        End Sub

        Private Sub ShowNormal(ByVal sender As Object, ByVal e As EventArgs)
            If IsNothing(m_NormalFont) Then Return
            Link.Font = m_NormalFont
            Link.LinkColor = m_NormalForeColor
            Link.ImageIndex = m_ImageIndex
        End Sub

        Public Property Text() As String
            Get
                Return Link.Text
            End Get
            Set(ByVal Value As String)
                Link.Text = Value
            End Set
        End Property

        Public Property ImageIndex() As Integer
            Get
                Return m_ImageIndex
            End Get
            Set(ByVal Value As Integer)
                m_ImageIndex = Value
                Link.ImageIndex = Value
            End Set
        End Property

        Public Property Image() As Image
            Get
                Return Link.Image
            End Get
            Set(ByVal Value As Image)
                Link.Image = Value
            End Set
        End Property

        Public Property OverFont() As Font
        Public Property OverForeColor() As Color
        Public Property OverImageIndex() As Integer = -1

        Public Property ToolTipText() As String
            Get
                Return m_ToolTipText
            End Get
            Set(ByVal Value As String)
                m_ToolTipText = Value
                If Not IsNothing(Group) Then Group.ApplyPane()
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return m_Visible
            End Get
            Set(ByVal Value As Boolean)
                m_Visible = Value
                Link.Visible = Value
            End Set
        End Property

        Public Property Enabled() As Boolean
            Get
                Return Link.Enabled
            End Get
            Set(ByVal Value As Boolean)
                Link.Enabled = Value
            End Set
        End Property
    End Class

End Namespace
