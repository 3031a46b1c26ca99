''' <summary>
''' Abstract defining-identifier token for the name of a Declare statement.
''' ExternalFunctionNameToken builds one from the token after Function, and
''' IsExternalMethodNameToken identifies these tokens.
''' </summary>
Public MustInherit Class ExternalMethodNameToken
    Inherits DefiningIdentifierToken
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
    Public Overrides Function IsExternalMethodNameToken() As Boolean
        Return True
    End Function
#End Region

End Class
