' Keyword token for Overloads, which converts to empty text so the modifier drops out of the C#
' declaration.
Option Strict On
Option Explicit On

Public Class OverloadsToken
    Inherits KeywordToken

    Public Overrides Function IsOverloadsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Overloads"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' Overloads has no C# counterpart
            Return ""
        End Get
    End Property


    Public Sub New()
    End Sub
End Class
