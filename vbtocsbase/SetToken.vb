''' <summary>
''' Keyword token for Set; it answers True to its own type test and reports Set as its keyword text.
''' </summary>
Public Class SetToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsSetToken() As Boolean
        Return True
    End Function 'IsSetToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Set"
        End Get
    End Property 'Keyword

End Class
