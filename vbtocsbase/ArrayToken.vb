''' <summary>
''' Common base of the array brace tokens, adding the IsArrayToken kind test and a constructor that
''' places the token in a logical line.
''' </summary>
Public MustInherit Class ArrayToken
  Inherits SpecialCharacterToken

  Public Sub New()
    MyBase.New()
  End Sub

  Public Overrides Function IsArrayToken() As Boolean
    Return True
  End Function

  Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
                ByVal logicalLineIndex As Integer)
    MyBase.New(logicalLineTokenCollection, logicalLineIndex)
  End Sub
End Class
