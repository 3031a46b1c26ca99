''' <summary>
''' Base for name tokens that declare a block; its Type is read from the enclosing line when that
''' line is a named aggregate line, and is Nothing otherwise.
''' </summary>
Public MustInherit Class AggregateNameToken
  Inherits DefiningIdentifierToken

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal t As Token)
    MyBase.New(t)
  End Sub

  Public Overrides Function IsAggregateNameToken() As Boolean
    Return True
  End Function

  ''' <summary>
  ''' Assignments are ignored, so the type always follows the enclosing line.
  ''' </summary>
  Overrides Property Type() As IIdentifierDefinition
    Get
      If Me.LogicalLine.IsNamedAggregateLogicalLine Then
        Return CType(Me.LogicalLine, NamedAggregrateLogicalLine).Type
      Else
        Return Nothing
      End If
    End Get
    Set(ByVal Value As IIdentifierDefinition)
      ' Ignore it.
    End Set
  End Property

  Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
                 ByVal logicalLineIndex As Integer, _
                 ByVal value As String)
    MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
  End Sub

End Class
