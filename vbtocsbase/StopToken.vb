''' <summary>
''' Keyword token for Stop; StopLine.Match accepts it only as the sole token of a line.
''' </summary>
Public Class StopToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsStopToken() As Boolean
        Return True
    End Function 'IsStopToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Stop"
        End Get
    End Property 'Keyword

End Class
