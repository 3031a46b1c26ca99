''' <summary>
''' Keyword token for the Assembly: attribute target, written in C# in lower case as assembly:.
''' </summary>
Public Class AssemblyAttributeToken
  Inherits KeywordToken

  Public Overrides Function IsAssemblyAttributeToken() As Boolean
    Return True
  End Function

  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "Assembly:"
    End Get
  End Property

  Public Overrides ReadOnly Property ToCSharp() As String
    Get
      Return "assembly:"
    End Get
  End Property
End Class
