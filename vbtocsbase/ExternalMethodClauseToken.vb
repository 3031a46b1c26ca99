''' <summary>
''' Abstract string token base for the quoted Lib and Alias clauses of Declare statements. Its
''' constructors pass straight to StringToken, and IsExternalMethodClauseToken lets callers test for
''' either clause kind.
''' </summary>
Public MustInherit Class ExternalMethodClauseToken
    Inherits StringToken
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
    Public Overrides Function IsExternalMethodClauseToken() As Boolean
        Return True
    End Function
#End Region
End Class
