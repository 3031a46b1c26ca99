''' <summary>
''' Keyword token for For, recognized through IsForToken.
''' </summary>
Public Class ForToken
    Inherits KeywordToken

    Public Overrides Function IsForToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "For"
        End Get
    End Property

End Class
