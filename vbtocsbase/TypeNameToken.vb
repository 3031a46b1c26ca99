''' <summary>
''' Every constructor registers the token in Project.TypeNameTokens, including tokens built while
''' reading declarations.
''' </summary>
Public Class TypeNameToken
    Inherits IdentifierReferenceToken

    Public Sub New()
        MyBase.New()
        ' Registered only after the base constructor has run.
        Project.TypeNameTokens.Add(Me)
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
        Project.TypeNameTokens.Add(Me)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
        Project.TypeNameTokens.Add(Me)
    End Sub

    Public Overrides Function IsTypeNameToken() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Answers True alongside IsTypeNameToken, so code asking for any type reference also accepts
    ''' this token.
    ''' </summary>
    Public Overrides Function IsTypeReference() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim s As String
            s = MyBase.ToCSharp
            ' Drops one leading "@" from the base C# text, so "@Object" becomes "Object"; other
            ' text, including an empty string, is returned unchanged.
            If Left(s, 1) = "@" Then
                Return Right(s, s.Length - 1)
            End If
            Return s
        End Get
    End Property

End Class
