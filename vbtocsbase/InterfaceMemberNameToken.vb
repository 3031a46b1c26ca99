''' <summary>
''' Defining-identifier token for a member declared inside an interface. It identifies itself
''' through IsInterfaceMemberNameToken and adds nothing else to DefiningIdentifierToken.
''' </summary>
Public Class InterfaceMemberNameToken
    Inherits DefiningIdentifierToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.new(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.new(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub

    Public Overrides Function IsInterfaceMemberNameToken() As Boolean
        IsInterfaceMemberNameToken = True
    End Function
End Class
