''' <summary>
''' Keyword token for GoSub; it emits an empty string, so the keyword leaves no text in C#.
''' </summary>
Public Class GoSubToken
    Inherits KeywordToken

    Public Overrides Function IsGoSubToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "GoSub"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return ""
        End Get
    End Property

End Class
