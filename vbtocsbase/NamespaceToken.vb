' Namespace keyword token; the C# keyword differs only in case, so it emits lowercase "namespace".
Option Explicit On 
Public Class NamespaceToken
    Inherits KeywordToken

    Public Overrides Function IsNamespaceToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Namespace"
        End Get
    End Property
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "namespace"
        End Get
    End Property
End Class
