' Keyword token for On, answering true to IsOnToken, which the On Error line matchers test first.
Option Strict On
Option Explicit On

Public Class OnToken
    Inherits KeywordToken

    Public Overrides Function IsOnToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "On"
        End Get
    End Property

    Public Sub New()
    End Sub

End Class
