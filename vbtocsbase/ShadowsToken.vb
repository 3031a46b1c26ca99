''' <summary>
''' Keyword token for Shadows; it converts to the C# new modifier, which hides an inherited member.
''' </summary>
Public Class ShadowsToken
	Inherits KeywordToken

	Public Sub New()
		MyBase.New()
	End Sub

	Public Overrides Function IsShadowsToken() As Boolean
		Return True
	End Function 'IsShadowsToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Shadows"
        End Get
    End Property 'Keyword

  Public Overrides ReadOnly Property ToCSharp() As String
    Get
      Return "new"
    End Get
  End Property

End Class
