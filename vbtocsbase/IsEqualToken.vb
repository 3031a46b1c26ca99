''' <summary>
''' Relational operator token whose Keyword and ToCSharp are both ==, so it passes unchanged into
''' the C# output.
''' </summary>
Public Class IsEqualToken
    Inherits RelationalOperatorToken

    Public Overrides Function IsIsEqualToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "=="
        End Get
    End Property

#Region "toCSharp"
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "=="
        End Get
    End Property
#End Region
End Class
