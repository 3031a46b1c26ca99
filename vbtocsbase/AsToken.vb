''' <summary>
''' Keyword token for the As keyword, which reports True from IsAsToken so that callers can test for
''' it.
''' </summary>
Public Class AsToken
    Inherits KeywordToken

#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub
#End Region

    Public Overrides Function IsAsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "As"
        End Get
    End Property
End Class
