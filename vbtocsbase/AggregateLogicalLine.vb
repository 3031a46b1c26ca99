''' <summary>
''' Base for lines that open a block and own nested lines: child lines sit in LogicalLines, names
''' declared inside sit in Identifiers, and IsClosed records that a closing line has been matched to
''' the block. Recursive queries such as AllLogicalLines and AllTokensOfType combine this line's own
''' base result with each child's result, so a whole block tree is gathered from its root. Both
''' collections are created on first read, so their getters never return Nothing.
''' </summary>
Public MustInherit Class AggregateLogicalLine
  Inherits LogicalLine

  Private m_LogicalLines As LogicalLineCollection
  Private m_IsClosed As Boolean
  Private m_Identifiers As IdentifierIndexedCollection

  ' ------------------------------------------------------------------------------
  ' Interface
  ' ------------------------------------------------------------------------------

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal ul As UndefinedLine)
    MyBase.New(ul)
  End Sub

  ' Returns the type of logical line object that terminates the implementation of Me.
  Public Overridable Function ExitLineType() As Type
    Return Nothing
  End Function

  ' Returns whether or not the contents of the implementation of Me should contain
  ' identifiers.
  Public Overridable Function ShouldContainIdentifiers() As Boolean

    If Me.IsInterfaceMemberLine Then
      Return False
    Else
      Return True
    End If
  End Function

  Overridable ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "") As Boolean
    Get
      ' Resolution is handed to the Identifiers collection's default indexed property; the
      ' identifier argument is not used here.
      Return Me.Identifiers(term)
    End Get
  End Property

  Overrides ReadOnly Property AllLogicalLines() As LogicalLineCollection
    Get
      Dim lineCollection As LogicalLineCollection
      Dim ll As LogicalLine

      lineCollection = New LogicalLineCollection
      ' The base result is added first, so this line comes before its descendants in depth-first
      ' order.
      lineCollection.Add(MyBase.AllLogicalLines)
      For Each ll In Me.LogicalLines.Contents
        lineCollection.Add(ll.AllLogicalLines)
      Next ll
      Return lineCollection
    End Get
  End Property

  ''' <summary>
  ''' Gathers matching tokens from this line and, through each child's AllTokensOfType, from every
  ''' nested line.
  ''' </summary>
  Overrides ReadOnly Property AllTokensOfType(ByVal type As Type) As TokenCollection
    Get
      Dim ll As LogicalLine
      Dim t As Token
      Dim tc As TokenCollection

      ' The collection returned by the base call is reused as the accumulator, so child tokens are
      ' appended after this line's own tokens.
      tc = MyBase.AllTokensOfType(type)
      For Each ll In Me.LogicalLines.Contents
        For Each t In ll.AllTokensOfType(type).Contents
          tc.Add(t)
        Next t
      Next ll
      Return tc
    End Get
  End Property
  ' ------------------------------------------------------------------------------
  ' Implementation
  ' ------------------------------------------------------------------------------

  Property Identifiers() As IdentifierIndexedCollection
    Get
      If IsNothing(m_Identifiers) Then
        m_Identifiers = New IdentifierIndexedCollection()
      End If
      Return m_Identifiers
    End Get
    Set(ByVal Value As IdentifierIndexedCollection)
      m_Identifiers = Value
    End Set
  End Property

  Overrides Function IsAggregateLogicalLine() As Boolean
    Return True
  End Function

  Public Property LogicalLines() As LogicalLineCollection
    Get
      If IsNothing(m_LogicalLines) Then
        m_LogicalLines = New LogicalLineCollection()
      End If

      Return m_LogicalLines
    End Get
    Set(ByVal Value As LogicalLineCollection)
      m_LogicalLines = Value
    End Set
  End Property

  ''' <summary>
  ''' AggregateClosureLine.DetermineParent sets this to True when a closing line is matched to this
  ''' block, so a later closing line passes over it and matches an outer block instead.
  ''' </summary>
  Public Property IsClosed() As Boolean
    Get
      Return m_IsClosed
    End Get
    Set(ByVal Value As Boolean)
      m_IsClosed = Value
    End Set
  End Property

  Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
    Get
      Return True
    End Get
  End Property

  Overridable Function IsExitableLine() As Boolean
    Return False
  End Function


End Class
