' Logical Not keyword token, rewritten as the C# "!" operator, so Not negates the same way.
Option Explicit On 
Public Class NotToken
    Inherits KeywordToken
    
    Public Overrides Function IsNotToken() As Boolean
        Return True
    End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
            Return "Not"
		End Get
	End Property

	Public Overrides ReadOnly Property ToCSharp() As String
		Get
            Return "!"
		End Get
	End Property

End Class
