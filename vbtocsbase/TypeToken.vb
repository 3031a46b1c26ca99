''' <summary>
''' A name token for a type declaration that answers true both as a type token and as a type
''' definition; its constructors only forward to AggregateNameToken.
''' </summary>
Public Class TypeToken
    Inherits AggregateNameToken

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub

    Public Overrides Function IsTypeToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsTypeDefinition() As Boolean
        Return True
    End Function


End Class
