''' <summary>
''' Visibility token for the Friend keyword; its overrides let callers test for Friend through
''' IsFriendToken and read the VB spelling from Keyword.
''' </summary>
Public Class FriendToken
    Inherits VisibilityToken

    Public Overrides Function IsFriendToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Friend"
        End Get
    End Property

    ''' <summary>
    ''' VB Friend visibility corresponds to C# internal.
    ''' </summary>
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "internal"
        End Get
    End Property

End Class
