''' <summary>
''' Keyword token for Variant: IsVariantToken returns True and the keyword text is Variant.
''' </summary>
Public Class VariantToken
    Inherits KeywordToken

    Sub New()

        MyBase.New()

    End Sub

    Public Overrides Function IsVariantToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Variant"
        End Get
    End Property 'Keyword

End Class 'VariantToken
