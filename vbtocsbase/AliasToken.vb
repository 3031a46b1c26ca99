''' <summary>
''' Keyword token for Alias; it adds only its kind test and keyword text.
''' </summary>
Public Class AliasToken
  Inherits KeywordToken

  Public Overrides Function IsAliasToken() As Boolean
    Return True
  End Function

  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "Alias"
    End Get
  End Property
End Class
