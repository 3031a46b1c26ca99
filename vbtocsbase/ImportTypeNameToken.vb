''' <summary>
''' Defining-identifier token for the namespace or type named in an Imports clause. ImportDefinition
''' creates it, and its Value is recorded in the project's imported namespaces.
''' </summary>
Public Class ImportTypeNameToken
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


    Public Overrides Function IsImportTypeNameToken() As Boolean
        IsImportTypeNameToken = True
    End Function
End Class
