''' <summary>
''' Keyword token for Interface; with no ToCSharp override here, its C# text comes from the base
''' classes.
''' </summary>
Public Class InterfaceToken
    Inherits KeywordToken

    Public Overrides Function IsInterfaceToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Interface"
        End Get
    End Property
End Class
