''' <summary>
''' Keyword token for Select; SelectLine.Match looks for it as the first token of a line.
''' </summary>
Public Class SelectToken
	Inherits KeywordToken

	Public Sub New()
		MyBase.New()
	End Sub

	Public Overrides Function IsSelectToken() As Boolean
		Return True
	End Function 'IsSelectToken

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Select"
		End Get
	End Property 'Keyword

End Class
