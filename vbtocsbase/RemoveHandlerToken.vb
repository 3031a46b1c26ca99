''' <summary>
''' Keyword token for RemoveHandler; RemoveHandlerLine.Match checks for it as the first logical
''' token of a line.
''' </summary>
Public Class RemoveHandlerToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsRemoveHandlerToken() As Boolean
        Return True
    End Function 'IsRemoveHandlerToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "RemoveHandler"
        End Get
    End Property 'Keyword

End Class
