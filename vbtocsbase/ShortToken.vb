''' <summary>
''' Keyword token that answers True to the Short type test and returns the text in Keyword as its
''' keyword.
''' </summary>
Public Class ShortToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsShortToken() As Boolean
        Return True
    End Function 'IsShortToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Short Short"
        End Get
    End Property 'Keyword

End Class
