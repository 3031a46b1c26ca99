''' <summary>
''' Represents the Unicode charset modifier keyword, reporting Unicode as its keyword text and
''' answering true to IsUnicodeToken.
''' </summary>
Public Class UnicodeToken
    Inherits CharsetModifierToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsUnicodeToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Unicode"
        End Get
    End Property


End Class
