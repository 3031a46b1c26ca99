''' <summary>
''' Keyword token for "ReDim". ReDimLine.Match requires it as the first logical token.
''' </summary>
Public Class ReDimToken
    Inherits KeywordToken

    Public Overrides Function IsReDimToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "ReDim"
        End Get
    End Property


End Class
