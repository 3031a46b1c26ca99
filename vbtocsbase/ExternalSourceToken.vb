''' <summary>
''' Keyword token for the ExternalSource keyword; it answers True to IsExternalSourceToken.
''' </summary>
Public Class ExternalSourceToken
    Inherits KeywordToken

    Public Overrides Function IsExternalSourceToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "ExternalSource"
        End Get
    End Property

End Class
