' NotOverridable keyword token; with no ToCSharp override, KeywordToken decides its C# output.
Option Explicit On 
Public Class NotOverridableToken
    Inherits KeywordToken

    Public Overrides Function IsNotOverridableToken() As Boolean
        Return True
    End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
            Return "NotOverridable"
		End Get
	End Property

End Class
