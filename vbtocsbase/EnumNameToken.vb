''' <summary>
''' Name token of an Enum declaration, created by EnumLine.CreateNameToken; besides forwarding
''' constructors, it answers True both to IsEnumNameToken and to IsTypeDefinition, marking the enum
''' as a type definition.
''' </summary>
Public Class EnumNameToken
    Inherits AggregateNameToken
#Region "New"
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
#End Region
#Region "Tests"
    Public Overrides Function IsEnumNameToken() As Boolean
        Return True
    End Function
#End Region
#Region "New"
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub
#End Region
#Region "Tests"
    Public Overrides Function IsTypeDefinition() As Boolean
        Return True
    End Function
#End Region
End Class
