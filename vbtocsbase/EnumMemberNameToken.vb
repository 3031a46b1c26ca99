''' <summary>
''' Defining identifier token for an enum member's name, built by EnumMemberLine from the line's
''' first token; its constructors only forward to the base.
''' </summary>
Public Class EnumMemberNameToken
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
#End Region
#Region "Tests"
    Public Overrides Function IsEnumMemberNameToken() As Boolean
        Return True
    End Function
#End Region
End Class
