Public Class CDblToken
    Inherits BuiltInFunctionToken
    Public Overrides Function IsCDblToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CDbl"
        End Get
    End Property
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "System.Convert.ToDouble"
        End Get
    End Property
End Class
