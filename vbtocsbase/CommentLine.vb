''' <summary>
''' Logical line holding only a comment. It is not significant, and its C# form is // followed by
''' the comment text.
''' </summary>
Public Class CommentLine
    Inherits NonAggregateLogicalLine

#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

#End Region
#Region " Properties "
    ''' <summary>
    ''' A line is a comment when its first token is a comment, or when it has exactly two tokens: a
    ''' line continuation or an attribute token, then a comment. A line with no tokens never
    ''' matches.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.TokenCount = 0 Then Return False
            If u.FirstToken.IsCommentToken Then Return True
            If u.TokenCount = 2 Then
                If u.FirstToken.IsLineContinuationToken And u.SecondToken.IsCommentToken Then Return True
                If u.FirstToken.IsAttributeToken And u.SecondToken.IsCommentToken Then Return True
            End If
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "//" & Me.Comment
        End Get
    End Property

    Public Overrides ReadOnly Property IsSignificant() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region
#Region " Member Functions "

#End Region
End Class
