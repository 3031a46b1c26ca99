' MyClass keyword token; with no ToCSharp override, KeywordToken supplies its output.
Option Explicit On
Public Class MyClassToken
    Inherits KeywordToken
    
    Public Overrides Function IsMyClassToken() As Boolean
        Return True
    End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "MyClass"
		End Get
	End Property

End Class
