''' <summary>
''' Keyword token for Rem; it answers True to its own type test and returns Rem as its keyword text.
''' </summary>
Public Class RemToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsRemToken() As Boolean
        Return True
    End Function 'IsRemToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Rem"
        End Get
    End Property 'Keyword

End Class
