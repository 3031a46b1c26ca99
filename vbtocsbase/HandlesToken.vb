''' <summary>
''' Keyword token for Handles; it emits an empty string, so the keyword itself leaves no text in C#.
''' </summary>
Public Class HandlesToken
    Inherits KeywordToken

    Public Overrides Function IsHandlesToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Handles"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return ""
        End Get
    End Property

End Class
