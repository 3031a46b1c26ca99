' Keyword token for Optional, answering true to IsOptionalToken and keeping the inherited
' conversion.
Option Strict On
Option Explicit On

Public Class OptionalToken
    Inherits KeywordToken


    Public Overrides Function IsOptionalToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Optional"
        End Get
    End Property

    Public Sub New()
    End Sub
End Class
