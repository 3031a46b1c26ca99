''' <summary>
''' Recognises an IsNothing( expr ) call in a token collection and rewrites it as a C# null
''' comparison. Match gathers the tokens between the parentheses into Expression and records
''' EndingPos. ToCSharp reads Expression, so a successful Match has to run before it.
''' </summary>
Public Class IsNothingStatement

    Inherits BuiltInStatement

    ReadOnly Property [Match](ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Get
            If Not tc.Contents(startPos).IsIsNothingToken() Then
                Return False
            End If
            ' Needs at least startPos + 2 tokens, so that the index startPos + 1 checked for the
            ' opening paren exists.
            If tc.ContentsCount < startPos + 2 Then
                Return False
            End If
            If Not tc.Contents(startPos + 1).IsLeftParenToken() Then
                Return False
            End If
            Dim parenNestLevel As Integer
            parenNestLevel = 0
            Expression = New StatementTokenCollection
            Dim i As Integer
            Dim tok As Token
            For i = startPos + 2 To tc.ContentsCount - 1
                tok = tc.Contents(i)
                If tok.IsLeftParenToken() Then
                    parenNestLevel = parenNestLevel + 1
                End If
                If tok.IsRightParenToken() Then
                    parenNestLevel = parenNestLevel - 1
                End If
                ' Nesting starts at 0 just inside the call's opening paren, so the first right
                ' paren that takes it to -1 closes the call; inner pairs bring it back to 0 and
                ' stay in Expression. For IsNothing(f(x)), Expression holds f ( x ).
                If tok.IsRightParenToken() And parenNestLevel = -1 Then
                    Exit For
                End If
                Expression.Add(tok)
            Next
            If Expression.ContentsCount = 0 Then
                Return False
            End If
            ' EndingPos is the index of the closing paren; if the loop runs out of tokens instead,
            ' i ends one past the last index.
            EndingPos = i
            Return True
        End Get
    End Property

#Region "toCSharp"
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "(" + Expression.ToCSharp + " == null)"
        End Get
    End Property
#End Region

End Class
