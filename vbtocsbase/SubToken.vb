''' <summary>
''' Keyword token for Sub, the token type that SubLine.Match and SubLine's identifying type look
''' for.
''' </summary>
Public Class SubToken
    Inherits KeywordToken

    Public Overrides Function IsSubToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() _
        As String
        Get
            Return "Sub"
        End Get
    End Property

End Class
