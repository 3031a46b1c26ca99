''' <summary>
''' Charset modifier token for the Ansi keyword, supplying its kind test and text.
''' </summary>
Public Class AnsiToken
  Inherits CharsetModifierToken

  Public Overrides Function IsAnsiToken() As Boolean
    Return True
  End Function

  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "Ansi"
    End Get
  End Property

End Class
