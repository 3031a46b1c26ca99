' Keyword token for Option, answering true to IsOptionToken, which the Option line matchers test
' first.
Option Strict On
Option Explicit On 

Public Class OptionToken
    Inherits KeywordToken

    Public Overrides Function IsOptionToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Option"
        End Get
    End Property

    Public Sub New()
    End Sub

End Class
