''' <summary>
''' Represents the Until keyword token, reporting Until as its keyword text and answering true to
''' IsUntilToken.
''' </summary>
Public Class UntilToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsUntilToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Until"
        End Get
    End Property


End Class
