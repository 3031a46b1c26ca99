' Logical token for Or, written in C# as a single bar.
Option Strict On
Option Explicit On

Public Class OrToken
    Inherits LogicalToken

    Public Overrides Function IsOrToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Or"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' The single bar, like Or, evaluates both operands.
            Return "|"
        End Get
    End Property

    Public Sub New()
    End Sub
End Class
