''' <summary>
''' Logical line holding an attribute block. Match recognises it by its start and end tokens, and
''' ToCSharp joins every token's C# text, so VB's angle brackets come out as square brackets.
''' </summary>
Public Class AttributeLine
    Inherits NonAggregateLogicalLine
#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        Me.RemoveFromIdentifierReferenceTokens()
    End Sub
#End Region

    Public Overrides Function IsAttributeLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Requires at least two tokens. The first must be an attribute start, and the last must be
    ''' either an attribute end or a comment placed directly after the attribute end.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.TokenCount < 2 Then
                Return False
            End If
            If u.FirstToken.IsAttributeStartToken Then
                If u.LastToken.IsAttributeEndToken Then Return True
                If u.LastToken.IsCommentToken And CType(u.Tokens.Contents(u.LastToken.LogicalLineIndex - 1), Token).IsAttributeEndToken Then Return True
            End If
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim s As String = ""
            Dim t As Token
            ' Every token is joined with no separator, comment tokens included, not only the
            ' logical tokens.
            For Each t In Me.Tokens.Contents
                s &= t.ToCSharp
            Next
            Return s
        End Get
    End Property
    Public Overrides ReadOnly Property IsSignificant() As Boolean
        Get
            Return False
        End Get
    End Property
End Class
