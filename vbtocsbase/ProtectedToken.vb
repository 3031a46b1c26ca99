''' <summary>
''' Visibility token for VB's Protected keyword, identified through IsProtectedToken.
''' </summary>
Public Class ProtectedToken
    Inherits VisibilityToken


    Public Overrides Function IsProtectedToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Protected"
        End Get
    End Property

#Region "Code Generation"


    ''' <summary>
    ''' C# uses the same word in lower case.
    ''' </summary>
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "protected"
        End Get
    End Property

#End Region

End Class
