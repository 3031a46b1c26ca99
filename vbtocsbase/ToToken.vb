''' <summary>
''' Keyword token for "To".
''' </summary>
Public Class ToToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Overridden to answer True, so callers can recognise a To keyword through the Token members.
    ''' </summary>
    Public Overrides Function IsToToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "To"
        End Get
    End Property


End Class
