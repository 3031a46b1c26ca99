''' <summary>
''' Keyword token for the property accessor Get; it is written as lowercase get in C#.
''' </summary>
Public Class GetToken
    Inherits KeywordToken

    Public Overrides Function IsGetToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Get"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "get"
        End Get
    End Property

End Class
