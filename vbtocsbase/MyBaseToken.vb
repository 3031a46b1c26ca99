''' <summary>
''' MyBase keyword token, rewritten as C# "base", so MyBase.New and MyBase member calls reach the
''' parent type.
''' </summary>
Public Class MyBaseToken
	Inherits KeywordToken
	
	Public Overrides Function IsMyBaseToken() As Boolean
        Return True
    End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
		    Return "MyBase"
		End Get
	End Property


    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "base"
        End Get
    End Property
End Class
