''' <summary>
''' Special character token for the closing brace of an array initializer; its keyword is the brace
''' itself.
''' </summary>
Public Class ArrayEndToken
  Inherits ArrayToken

  Public Sub New()
    MyBase.New()
  End Sub

  Public Overrides Function IsArrayEndToken() As Boolean
    Return True
  End Function

  Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer)
    MyBase.New(logicalLineTokenCollection, logicalLineIndex)
  End Sub

  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "}"
    End Get
  End Property
End Class
