' Object keyword token that answers IsObjectToken with True and supplies only its Keyword text.
Option Explicit On 

Public Class ObjectToken
    Inherits KeywordToken
    
    Public Overrides Function IsObjectToken() As Boolean
        
        Return True
    End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
            Return "Object Object"
        End Get
	End Property
End Class
