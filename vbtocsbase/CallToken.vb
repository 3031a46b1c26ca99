''' <summary>
''' Keyword token for the Call keyword, which reports True from IsCallToken.
''' </summary>
Public Class CallToken
    Inherits KeywordToken
    Public Overrides Function IsCallToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Call"
        End Get
    End Property
End Class
