''' <summary>
''' Relational &lt;&gt; token, converted to C# "!=", so "a &lt;&gt; b" becomes "a != b".
''' </summary>
Public Class NotEqualToken
    Inherits RelationalOperatorToken

    Public Overrides Function IsNotEqualToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "<>"
        End Get
    End Property

	Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "!="
        End Get
    End Property
End Class
