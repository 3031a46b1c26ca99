''' <summary>
''' Name token of an external Sub declaration. Its constructors only pass through to
''' ExternalMethodNameToken, and it answers True to IsExternalSubNameToken.
''' </summary>
Public Class ExternalSubNameToken
    Inherits ExternalMethodNameToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub

    Public Overrides Function IsExternalSubNameToken() As Boolean
        Return True
    End Function

End Class
