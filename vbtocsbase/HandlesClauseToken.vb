''' <summary>
''' Identifier reference that names an event in a Handles clause. EventName returns the text of its
''' last term and VarName the text of its first term. Its constructors only pass through to
''' IdentifierReferenceToken.
''' </summary>
Public Class HandlesClauseToken
    Inherits IdentifierReferenceToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub

    Public Function EventName() As String
        Return LastTerm.Term
    End Function

    Public Function VarName() As String
        Return FirstTerm.Term
    End Function

End Class
