''' <summary>
''' Keyword token for Resume; it answers True to its own type test and reports Resume as its keyword
''' text.
''' </summary>
Public Class ResumeToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsResumeToken() As Boolean
        Return True
    End Function 'IsResumeToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Resume"
        End Get
    End Property 'Keyword

End Class
