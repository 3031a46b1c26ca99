''' <summary>
''' Multiplication "*" token; with no ToCSharp override, MathematicalOperatorToken supplies its
''' output.
''' </summary>
Public Class MultiplicationToken
    Inherits MathematicalOperatorToken
    
    Public Overrides Function IsMultiplicationToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "*"
        End Get
    End Property
    
End Class
