' Mod operator token, written in C# as the % remainder operator, so "a Mod b" becomes "a % b".
Option Explicit On
Public Class ModulusToken
    Inherits MathematicalOperatorToken

    Public Overrides Function IsModulusToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Mod"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "%"
        End Get
    End Property


End Class
