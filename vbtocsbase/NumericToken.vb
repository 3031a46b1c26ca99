' Abstract literal token that marks subclasses as numeric through IsNumericToken; its constructors
' forward unchanged, so it is built like any other literal.
Option Explicit On
Public MustInherit Class NumericToken
    Inherits LiteralToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub

    Public Overrides Function IsNumericToken() As Boolean
        Return True
    End Function

End Class
