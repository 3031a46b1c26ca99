''' <summary>
''' Keyword token for Function, recognized through IsFunctionToken.
''' </summary>
Public Class FunctionToken
    Inherits KeywordToken

    Public Overrides Function IsFunctionToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Function"
        End Get
    End Property

End Class
