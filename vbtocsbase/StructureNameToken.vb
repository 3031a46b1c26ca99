''' <summary>
''' Name token of a Structure declaration, created by StructureLine.CreateNameToken.
''' </summary>
Public Class StructureNameToken
    Inherits TypeToken

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Wraps an existing token as a Structure name.
    ''' </summary>
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    ''' <summary>
    ''' Builds the name from its place in a logical line, given as collection and index, and from
    ''' its text, all passed unchanged to TypeToken.
    ''' </summary>
    Public Sub New( _
        ByVal logicalLineTokenCollection As LogicalLineTokenCollection _
        , ByVal logicalLineIndex As Integer _
        , ByVal value As String _
        )

        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub

    Public Overrides Function IsStructureNameToken() As Boolean
        Return True
    End Function

End Class
