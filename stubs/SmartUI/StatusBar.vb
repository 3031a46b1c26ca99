' Stand-in for the Xceed SmartUI status bar, which can't be had here: a StatusStrip whose panels
' show their text, image and progress.
Namespace Xceed.SmartUI.Controls.StatusBar

    Public Class SmartStatusBar
        Inherits StatusStrip

        Private ReadOnly m_Items As New SmartItemCollection(Sub(item) MyBase.Items.Add(CType(item, ToolStripItem)))

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
            Dock = DockStyle.Bottom
        End Sub

        Public Shadows ReadOnly Property Items() As SmartItemCollection
            Get
                Return m_Items
            End Get
        End Property

        Public Property ItemsImageList() As ImageList
            Get
                Return ImageList
            End Get
            Set(ByVal Value As ImageList)
                ImageList = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A panel showing a text and the image at ImageIndex in the bar's ItemsImageList.
    ''' </summary>
    Public Class Panel
        Inherits ToolStripStatusLabel

        Public Sub New(ByVal text As String, ByVal imageIndex As Integer)
            MyBase.New(text)
            Me.ImageIndex = imageIndex
            ImageAlign = ContentAlignment.MiddleLeft
            TextImageRelation = TextImageRelation.ImageBeforeText
        End Sub

        Public Sub New(ByVal imageIndex As Integer)
            Me.New("", imageIndex)
        End Sub
    End Class

    ''' <summary>
    ''' A panel that takes the room the other panels leave.
    ''' </summary>
    Public Class SpringPanel
        Inherits Panel

        Public Sub New(ByVal text As String, ByVal imageIndex As Integer)
            MyBase.New(text, imageIndex)
            Spring = True
            TextAlign = ContentAlignment.MiddleLeft
        End Sub

        ''' <summary>
        ''' Kept for the designer; the strip sizes its panels' height itself.
        ''' </summary>
        Public Property FitHeightToLayout() As Boolean
    End Class

    ''' <summary>
    ''' A panel that fills the share of its width given by Value (0 to 100) and shows its text
    ''' over it.
    ''' </summary>
    Public Class ProgressPanel
        Inherits ToolStripStatusLabel

        Private m_Value As Integer
        Private m_Step As Integer = 1

        Public Sub New()
            AutoSize = False
            Width = 120
        End Sub

        Public Property [Step]() As Integer
            Get
                Return m_Step
            End Get
            Set(ByVal Value As Integer)
                m_Step = Value
            End Set
        End Property

        Public Property Value() As Integer
            Get
                Return m_Value
            End Get
            Set(ByVal Value As Integer)
                m_Value = Math.Max(0, Math.Min(100, Value))
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            e.Graphics.FillRectangle(SystemBrushes.Highlight, 0, 2, CInt(Width * m_Value / 100), Height - 4)
            MyBase.OnPaint(e)
        End Sub
    End Class

End Namespace
