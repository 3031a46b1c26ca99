''' <summary>
''' A logical token for VB's AndAlso that identifies itself through its overridden kind test, keeps
''' the VB keyword text, and emits the C# operator.
''' </summary>
Public Class AndAlsoToken
  Inherits LogicalToken


  Public Overrides Function IsAndAlsoToken() As Boolean
    Return True
  End Function

  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "AndAlso"
    End Get
  End Property

  ''' <summary>
  ''' AndAlso short-circuits, which matches C# "&amp;&amp;".
  ''' </summary>
  Public Overrides ReadOnly Property ToCSharp() As String
    Get
      Return "&&"
    End Get
  End Property

End Class
