''' <summary>
''' Value token that reports itself as a literal; each constructor passes straight to the ValueToken
''' base, including the one that copies from an existing token.
''' </summary>
Public Class LiteralToken
    Inherits ValueToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub

    Public Overrides Function IsLiteralToken() As Boolean
        Return True
    End Function

End Class
