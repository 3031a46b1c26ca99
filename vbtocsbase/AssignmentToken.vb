''' <summary>
''' Abstract base for operator tokens that assign. AssignmentLine finds assignment statements by
''' searching a line for tokens derived from this type.
''' </summary>
Public MustInherit Class AssignmentToken
    Inherits OperatorToken

#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex)
    End Sub
#End Region

    Public Overrides Function IsAssignmentToken() As Boolean
        Return True
    End Function
End Class
