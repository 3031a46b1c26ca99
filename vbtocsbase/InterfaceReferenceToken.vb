''' <summary>
''' Identifier reference naming an interface. It answers true both to IsInterfaceReferenceToken and
''' to IsTypeReference, so any code that asks for type references also picks it up. Every
''' constructor only forwards to IdentifierReferenceToken.
''' </summary>
Public Class InterfaceReferenceToken
    Inherits IdentifierReferenceToken

    Sub New()
    End Sub

    Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub


    Public Overrides Function IsInterfaceReferenceToken() As Boolean
        Return True
    End Function

    Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)

    End Sub

    Public Overrides Function IsTypeReference() As Boolean
        Return True
    End Function

End Class
