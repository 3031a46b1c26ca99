''' <summary>
''' Visibility token for VB's Public keyword, identified through IsPublicToken.
''' </summary>
Public Class PublicToken
    Inherits VisibilityToken


    Public Overrides Function IsPublicToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Public"
        End Get
    End Property

#Region "Code Generation"


    ''' <summary>
    ''' Lower-case C# spelling of the same modifier.
    ''' </summary>
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "public"
        End Get
    End Property

#End Region
End Class
