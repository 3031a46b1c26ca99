''' <summary>
''' Keyword token for Strict; IsStrictToken answers True so callers can recognize it without a type
''' test.
''' </summary>
Public Class StrictToken
    Inherits KeywordToken

    Public Overrides Function IsStrictToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() _
        As String
        Get
            Return "Strict"
        End Get
    End Property

End Class
