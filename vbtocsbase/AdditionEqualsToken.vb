''' <summary>
''' An assignment token for VB's "+=" that identifies itself by overriding the inherited kind test.
''' </summary>
Public Class AdditionEqualsToken
  Inherits AssignmentToken

  Public Overrides Function IsAdditionEqualsToken() As Boolean
    Return True
  End Function

  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "+="
    End Get
  End Property
End Class
