''' <summary>
''' Type name token flagged numeric through IsNumericTypeNameToken; its three constructors forward
''' unchanged, so it is built like any TypeNameToken.
''' </summary>
Public Class NumericTypeNameToken
    Inherits TypeNameToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub

    Public Overrides Function IsNumericTypeNameToken() As Boolean
        Return True
    End Function
End Class
