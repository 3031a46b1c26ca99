''' <summary>
''' Keyword token for GoTo; it answers True to IsGotoToken and is written as goto in C#.
''' </summary>
Public Class GotoToken
    Inherits KeywordToken

    Public Overrides Function IsGotoToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Goto"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "goto"
        End Get
    End Property

End Class
