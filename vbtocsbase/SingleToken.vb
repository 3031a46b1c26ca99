''' <summary>
''' Keyword token for Single; it answers True to its own type test and reports Single as its keyword
''' text.
''' </summary>
Public Class SingleToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsSingleToken() As Boolean
        Return True
    End Function 'IsSingleToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Single"
        End Get
    End Property 'Keyword

End Class
