''' <summary>
''' Next keyword token; NextLine.Match accepts lines whose first logical token is this.
''' </summary>
Public Class NextToken
    Inherits KeywordToken

    Public Overrides Function IsNextToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Next"
        End Get
    End Property
    
End Class
