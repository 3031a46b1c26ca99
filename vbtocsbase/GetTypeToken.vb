''' <summary>
''' Built-in function token for GetType, which is written as the C# typeof operator.
''' </summary>
Public Class GetTypeToken
    Inherits BuiltInFunctionToken

    Public Overrides Function IsGetTypeToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "GetType"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "typeof"
        End Get
    End Property

End Class
