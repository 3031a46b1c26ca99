' Keyword token for Overridable, converted to the C# virtual modifier.
Option Strict On
Option Explicit On

Public Class OverridableToken
    Inherits KeywordToken

    Public Overrides Function IsOverridableToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Overridable"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "virtual"
        End Get
    End Property

    Public Sub New()
    End Sub
End Class
