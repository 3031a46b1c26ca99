''' <summary>
''' Special character token for the opening brace of an array initializer; its keyword is the brace
''' itself.
''' </summary>
Public Class ArrayStartToken
  Inherits ArrayToken

  Public Sub New()
    MyBase.New()
  End Sub

  Public Overrides Function IsArrayStartToken() As Boolean
    Return True
  End Function

  Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer)
    MyBase.New(logicalLineTokenCollection, logicalLineIndex)
  End Sub

  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "{"
    End Get
  End Property
End Class
