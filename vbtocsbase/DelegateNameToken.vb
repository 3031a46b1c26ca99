''' <summary>
''' An identifier token that defines a delegate name; its constructors only pass through to
''' DefiningIdentifierToken, and its type test answers True so callers can single it out.
''' </summary>
Public Class DelegateNameToken
    Inherits DefiningIdentifierToken
#Region "New"
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub
    Public Sub New(ByVal s As String)
        MyBase.New(s)
    End Sub
#End Region
#Region "Tests"
    Public Overrides Function IsDelegateNameToken() As Boolean
        Return True
    End Function
#End Region
End Class
