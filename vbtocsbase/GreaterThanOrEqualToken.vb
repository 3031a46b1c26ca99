''' <summary>
''' Relational operator token for &gt;=, recognized through IsGreaterThanOrEqualToken.
''' </summary>
Public Class GreaterThanOrEqualToken
    Inherits RelationalOperatorToken

    Public Overrides Function IsGreaterThanOrEqualToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return ">="
        End Get
    End Property

End Class
