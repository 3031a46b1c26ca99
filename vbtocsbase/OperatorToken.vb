Option Strict On
Option Explicit On

''' <summary>
''' Abstract base for keyword tokens that act as operators, each of which answers true to
''' IsOperatorToken.
''' </summary>
Public MustInherit Class OperatorToken
    Inherits KeywordToken

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Passes the owning collection and the token's index within it up to the base token.
    ''' </summary>
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex)
    End Sub

    Public Overrides Function IsOperatorToken() As Boolean
        Return True
    End Function

End Class
