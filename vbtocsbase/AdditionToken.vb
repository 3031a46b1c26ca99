''' <summary>
''' A mathematical operator token for "+" that identifies itself by overriding the inherited kind
''' test.
''' </summary>
Public Class AdditionToken
  Inherits MathematicalOperatorToken

  Public Overrides Function IsAdditionToken() As Boolean
    Return True
  End Function

  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "+"
    End Get
  End Property

End Class
