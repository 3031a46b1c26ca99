''' <summary>
''' Keyword token for the Catch keyword, which CatchLine.Match checks for on a line's first logical
''' token.
''' </summary>
Public Class CatchToken
    Inherits KeywordToken
    Public Overrides Function IsCatchToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Catch"
        End Get
    End Property
End Class
