''' <summary>
''' Keyword token for the Case keyword, which CaseLine.Match checks for on a line's first logical
''' token.
''' </summary>
Public Class CaseToken
    Inherits KeywordToken
    Public Overrides Function IsCaseToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Case"
        End Get
    End Property

End Class
