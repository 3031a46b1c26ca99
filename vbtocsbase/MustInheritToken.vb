''' <summary>
''' MustInherit keyword token, emitted as C# "abstract" so a MustInherit class becomes an abstract
''' class.
''' </summary>
Public Class MustInheritToken
	Inherits KeywordToken
	
	
	Public Overrides function IsMustInheritToken() As boolean
        Return true
    End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
            Return "MustInherit"
		End Get
		End Property


    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "abstract"
        End Get
    End Property
End Class
