''' <summary>
''' Base for lines that end a block. On construction it walks up from the undefined line's parent to
''' the nearest open block whose type is ClosesLine or a subclass of it, marks that block closed and
''' records it as StartingLine. It then takes that block's own parent as this line's Parent. Its C#
''' output is a closing brace.
''' </summary>
Public MustInherit Class AggregateClosureLine
  Inherits NonAggregateLogicalLine

  Private m_StartingLine As AggregateLogicalLine

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal ul As UndefinedLine)
    MyBase.New(ul)
    ' Me(ul) calls the default property DetermineParent, which also sets StartingLine and closes
    ' the matched block as side effects.
    Me.Parent = Me(ul)
  End Sub

  Public MustOverride ReadOnly Property ClosesLine() As Type

  Public Overrides Function IsAggregateClosureLine() As Boolean
    Return True
  End Function

  Default Protected Overridable ReadOnly Property DetermineParent(ByVal ul As UndefinedLine) As AggregateLogicalLine
    Get
      Dim parent As AggregateLogicalLine

      parent = ul.Parent
      If IsNothing(parent) Then
        Return Nothing
      End If
      Do While Not ((parent.GetType.IsSubclassOf(Me.ClosesLine) Or _
        parent.GetType Is Me.ClosesLine) And Not parent.IsClosed)
        parent = parent.Parent
        If IsNothing(parent) Then
          Return Nothing
        End If
      Loop
      parent.IsClosed = True
      Me.StartingLine = parent
      Return parent.Parent
    End Get
  End Property

  Public Property StartingLine() As AggregateLogicalLine
    Get
      Return m_StartingLine
    End Get
    Set(ByVal Value As AggregateLogicalLine)
      m_StartingLine = Value
    End Set
  End Property

  Public Overrides ReadOnly Property ToCSharp() As String
    Get
      Return "}"
    End Get
  End Property

End Class
