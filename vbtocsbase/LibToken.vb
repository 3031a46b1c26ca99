''' <summary>
''' Keyword token for Lib, identified through IsLibToken; its C# text comes from the base classes.
''' </summary>
Public Class LibToken
    Inherits KeywordToken

    Public Overrides Function IsLibToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Lib"
        End Get
    End Property

End Class
