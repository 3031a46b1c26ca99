''' <summary>
''' Keyword token for Finally; it answers True to IsFinallyToken and is written as lowercase finally
''' in C#.
''' </summary>
Public Class FinallyToken
    Inherits KeywordToken

    Public Overrides Function IsFinallyToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Finally"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "finally"
        End Get
    End Property

End Class
