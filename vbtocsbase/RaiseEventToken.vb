''' <summary>
''' Keyword token for RaiseEvent; RaiseEventLine.Match tests a line's first token for it.
''' </summary>
Public Class RaiseEventToken
    Inherits KeywordToken

    Public Overrides Function IsRaiseEventToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "RaiseEvent"
        End Get
    End Property


End Class
