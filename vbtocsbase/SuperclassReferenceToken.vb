''' <summary>
''' Identifier reference token that marks a superclass reference: IsSuperclassReferenceToken and
''' IsTypeReference both answer True. Its constructors only forward to the base, and its C# text is
''' exactly the base identifier reference output.
''' </summary>
Public Class SuperclassReferenceToken
    Inherits IdentifierReferenceToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Overrides Function IsSuperclassReferenceToken() As Boolean
        Return True
    End Function

    Public Sub New( _
        ByVal logicalLineTokenCollection As LogicalLineTokenCollection _
        , ByVal logicalLineIndex As Integer _
        , ByVal value As String _
        )

        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return MyBase.ToCSharp
        End Get
    End Property

    Public Overrides Function IsTypeReference() As Boolean
        Return True

    End Function

End Class
