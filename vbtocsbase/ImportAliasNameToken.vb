''' <summary>
''' Defining-identifier token for the alias in an Imports clause of the form "alias = name".
''' ImportDefinition creates it from the first token of a three-token clause.
''' </summary>
Public Class ImportAliasNameToken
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

    Public Overrides Function IsImportAliasNameToken() As Boolean
        IsImportAliasNameToken = True
    End Function
End Class
