' Represents the Then keyword as a keyword token, so type checks and keyword lookup recognize it.
Option Explicit On
Option Strict On


Public Class ThenToken
    Inherits KeywordToken

    Public Overrides Function IsThenToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Then"
        End Get
    End Property
End Class
