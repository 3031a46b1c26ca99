''' <summary>
''' Mathematical operator token for the caret exponentiation symbol, identifying itself through
''' IsExponentiationToken and matching the text ^.
''' </summary>
Public Class ExponentiationToken
    Inherits MathematicalOperatorToken

#Region "Class Methods"
    Public Overrides Function IsExponentiationToken() As Boolean
        Return True
    End Function
#End Region
#Region "Constants"
    Public Overloads Overrides ReadOnly Property Keyword() As String
        Get
            Return "^"
        End Get
    End Property
#End Region
End Class
