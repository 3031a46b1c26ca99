''' <summary>
''' Relational operator token for &lt;=, identified through IsLessThanOrEqualToken.
''' </summary>
Public Class LessThanOrEqualToken
    Inherits RelationalOperatorToken

    Public Overrides Function IsLessThanOrEqualToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "<="
        End Get
    End Property
End Class
