''' <summary>
''' Keyword token for "Try".
''' </summary>
Public Class TryToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Overridden to answer True, so callers can recognise a Try keyword through the Token members.
    ''' </summary>
    Public Overrides Function IsTryToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Try"
        End Get
    End Property


End Class
