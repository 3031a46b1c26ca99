''' <summary>
''' Visibility token for VB's Private keyword, recognised through IsPrivateToken.
''' </summary>
Public Class PrivateToken
    Inherits VisibilityToken


    Public Overrides Function IsPrivateToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Private"
        End Get
    End Property

#Region "Code Generation"


    ''' <summary>
    ''' C# spells the same modifier in lower case.
    ''' </summary>
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "private"
        End Get
    End Property

#End Region

End Class
