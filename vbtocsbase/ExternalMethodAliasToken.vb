''' <summary>
''' String token holding the Alias clause of a Declare statement. ExternalMethodLine emits it as the
''' DllImport EntryPoint value, and the token identifies itself through IsExternalMethodAliasToken.
''' </summary>
Public Class ExternalMethodAliasToken
    Inherits ExternalMethodClauseToken
#Region "Constructors"
    Public Sub New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub
#End Region
#Region "Class Methods"
    Public Overrides Function IsExternalMethodAliasToken() As Boolean
        Return True
    End Function
#End Region
End Class
