' MustOverride keyword token, emitted as C# "abstract", the same text MustInheritToken produces,
' since both map to one C# modifier.
Option Explicit On
Public Class MustOverrideToken
    Inherits KeywordToken

    Public Overrides Function IsMustOverrideToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "MustOverride"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "abstract"
        End Get
    End Property


End Class
