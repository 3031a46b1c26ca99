''' <summary>
''' New keyword token, emitted as the lowercase C# keyword "new"; only the letter case changes.
''' </summary>
Public Class NewToken
    Inherits KeywordToken

    Public Overrides Function IsNewToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "New"
        End Get
    End Property

	Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "new"
        End Get
	End Property
    
End Class
