' Keyword token for ParamArray, answering true to IsParamArrayToken and keeping the inherited
' conversion.
Option Strict On
Option Explicit On

Public Class ParamArrayToken
    Inherits KeywordToken
    Public Overrides Function IsParamArrayToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "ParamArray"
        End Get
    End Property

    Public Sub New()
    End Sub
End Class
