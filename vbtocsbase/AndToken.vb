''' <summary>
''' Token for the And keyword, written in C# as the non-short-circuit &amp; operator rather than
''' &amp;&amp;.
''' </summary>
Public Class AndToken
  Inherits LogicalToken

  Public Overrides Function IsAndToken() As Boolean
    Return True
  End Function

  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "And"
    End Get
  End Property

  Public Overrides ReadOnly Property ToCSharp() As String
    Get
      Return "&"
    End Get
  End Property

End Class
