''' <summary>
''' Keyword token for Property; PropertyLine uses its type to recognise declaration lines.
''' </summary>
Public Class PropertyToken
    Inherits KeywordToken

    Public Overrides Function IsPropertyToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Property"
        End Get
    End Property

End Class
