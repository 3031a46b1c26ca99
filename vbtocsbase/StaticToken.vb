''' <summary>
''' Modifier token for Static that yields no C# text, since C# has no static local variables.
''' </summary>
Public Class StaticToken
	Inherits ModifierToken

	Public Sub New()
		MyBase.New()
	End Sub

	Public Overrides Function IsStaticToken() As Boolean
		Return True
	End Function 'IsStaticToken

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Static"
		End Get
	End Property 'Keyword

  Public Overrides ReadOnly Property ToCSharp() As String
    Get
      Return ""
    End Get
  End Property

End Class
