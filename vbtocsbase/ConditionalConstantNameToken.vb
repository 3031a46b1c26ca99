''' <summary>
''' Identifier token for the name a #Const line defines; ConditionalConstantLine builds it by
''' passing an existing token to the Token constructor, and IsConstantNameToken reports True.
''' </summary>
Public Class ConditionalConstantNameToken
    Inherits DefiningIdentifierToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(t As Token)
        MyBase.new(t)
    End Sub
    Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, value As String)
        MyBase.new(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub

    Public Overrides Function IsConstantNameToken() As Boolean
        Return True
    End Function
End Class
