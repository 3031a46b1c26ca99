' An ordered list of tokens for a line or part of a line, read by physical position or by logical
' position. Logical tokens skip a leading line continuation, leading attribute blocks and a
' trailing comment. The logical accessors and index searches take positions from each token's
' LogicalLineIndex. ToCSharp walks the tokens in order and lets CTypeStatement emit whole CType
' expressions. It calls the per-token helpers that drop or add parentheses and flag them as array
' brackets, then applies text replacements and turns chained parenthesis groups into brackets.
Option Explicit On
Option Strict On


Public Class TokenCollection
    Inherits VBConverterObjectCollection

    Private m_FirstLogicalToken As Token
    Private m_SecondLogicalToken As Token
    ''' <summary>
    ''' Cached logical count; 0 means not yet computed, so it is worked out again on each read while
    ''' the true count is 0.
    ''' </summary>
    Private m_LogicalTokenCount As Integer

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Takes the tokens at positions startIndex through endIndex inclusive, e.g. 1 to 3 takes three
    ''' tokens.
    ''' </summary>
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, _
    ByVal endIndex As Integer)
        Me.New()
        Dim tokenIndex As Integer
        Dim t As Token

        For tokenIndex = startIndex To endIndex
            t = DirectCast(tokenCollection.Contents(tokenIndex), Token)
            Add(t)
        Next tokenIndex
    End Sub
    Public ReadOnly Property FirstToken() As Token
        Get
            Return DirectCast(First, Token)
        End Get
    End Property

    Public ReadOnly Property SecondToken() As Token
        Get
            Return DirectCast(Second, Token)
        End Get
    End Property

    Public ReadOnly Property ThirdToken() As Token
        Get
            Return DirectCast(Third, Token)
        End Get
    End Property

    Public ReadOnly Property FourthToken() As Token
        Get
            Return DirectCast(Fourth, Token)
        End Get
    End Property

    Public ReadOnly Property FifthToken() As Token
        Get
            Return DirectCast(Fifth, Token)
        End Get
    End Property

    Public ReadOnly Property SixthToken() As Token
        Get
            Return DirectCast(Sixth, Token)
        End Get
    End Property

    Public ReadOnly Property SeventhToken() As Token
        Get
            Return DirectCast(Seventh, Token)
        End Get
    End Property

    Public ReadOnly Property EighthToken() As Token
        Get
            Return DirectCast(Eighth, Token)
        End Get
    End Property

    Public ReadOnly Property NinthToken() As Token
        Get
            Return DirectCast(Ninth, Token)
        End Get
    End Property
    Public ReadOnly Property TenthToken() As Token
        Get
            Return DirectCast(Tenth, Token)
        End Get
    End Property
    Public ReadOnly Property LastToken() As Token
        Get
            Return DirectCast(Last, Token)
        End Get
    End Property
    ''' <summary>
    ''' Counts from the first logical token's index to the end, less a trailing comment. E.g. with 7
    ''' tokens, an attribute block at 0 to 2 so the first logical token has index 3, and a comment
    ''' last: 7 - 3 - 1 = 3.
    ''' </summary>
    Public ReadOnly Property LogicalTokenCount() As Integer
        Get
            Dim tokenIndex As Integer
            Dim firstLogical As Token

            If m_LogicalTokenCount = 0 Then
                tokenIndex = ContentsCount
                If tokenIndex = 0 Then
                    Return 0
                End If
                firstLogical = FirstLogicalToken
                If firstLogical Is Nothing Then
                    Return 0
                End If
                'Get the size of the TokenCollection from the Logical Index perspective
                tokenIndex = tokenIndex - FirstLogicalToken.LogicalLineIndex
                If LastToken.IsCommentToken Then tokenIndex -= 1
                m_LogicalTokenCount = tokenIndex
            End If

            Return m_LogicalTokenCount
        End Get
    End Property

    <XX(1)> _
    Public ReadOnly Property FirstLogicalToken() As Token
        <XX(2)> _
        Get
            Dim tokenIndex As Integer

            ' A plain first token is the logical start, and a leading continuation not followed by
            ' an attribute yields the second token. Otherwise attribute blocks are skipped: the
            ' token after an attribute end that is not another attribute start is taken. A block
            ' that ends the line or is followed by a comment gives Nothing.
            If ContentsCount = 0 Then Return Nothing
            If FirstToken.IsAttributeStartToken = False And _
            FirstToken.IsLineContinuationToken = False Then
                m_FirstLogicalToken = FirstToken
            Else
                If FirstToken.IsLineContinuationToken AndAlso Not _
                SecondToken.IsAttributeStartToken Then
                    m_FirstLogicalToken = SecondToken
                Else
                    For tokenIndex = 1 To ContentsCount - 1
                        If DirectCast(Contents(tokenIndex), Token). _
                        IsAttributeEndToken Then
                            If Not tokenIndex + 1 < ContentsCount Then
                                Return Nothing
                            End If
                            If DirectCast(Contents(tokenIndex + 1), Token).IsCommentToken Then
                                Return Nothing
                            End If
                            If Not DirectCast(Contents(tokenIndex + 1), Token). _
                            IsAttributeStartToken Then
                                m_FirstLogicalToken = _
                                    DirectCast(Contents(tokenIndex + 1), Token)
                                Exit For
                            End If
                        End If
                    Next tokenIndex
                End If
            End If
            Return m_FirstLogicalToken
        End Get
    End Property

    Public ReadOnly Property SecondLogicalToken() As Token
        Get
            ' Steps one position past the first logical token's index; each later accessor checks
            ' LogicalTokenCount and then steps one past the one before.
            Return DirectCast(Contents(FirstLogicalToken.LogicalLineIndex + 1), Token)
        End Get
    End Property

    Public ReadOnly Property ThirdLogicalToken() As Token
        Get
            If LogicalTokenCount < 3 Then Return Nothing
            Return DirectCast(Contents(SecondLogicalToken.LogicalLineIndex + 1), Token)
        End Get
    End Property

    Public ReadOnly Property FourthLogicalToken() As Token
        Get
            If LogicalTokenCount < 4 Then Return Nothing
            Return DirectCast(Contents(ThirdLogicalToken.LogicalLineIndex + 1), Token)
        End Get
    End Property

    Public ReadOnly Property FifthLogicalToken() As Token
        Get
            If LogicalTokenCount < 5 Then Return Nothing
            Return DirectCast(Contents(FourthLogicalToken.LogicalLineIndex + 1), Token)
        End Get
    End Property
    Public ReadOnly Property SixthLogicalToken() As Token
        Get
            If LogicalTokenCount < 6 Then Return Nothing
            Return DirectCast(Contents(FifthLogicalToken.LogicalLineIndex + 1), Token)
        End Get
    End Property

    Public ReadOnly Property LastLogicalToken() As Token
        Get
            Dim index As Integer

            If ContentsCount = 0 Then Return Nothing
            ' A trailing comment is passed over; if the remaining last token closes an attribute
            ' block, the line has no logical end and Nothing is returned.
            If LastToken.IsCommentToken = True Then
                index = ContentsCount - 2
            Else
                index = ContentsCount - 1
            End If
            If index < 0 Then Return Nothing
            If DirectCast(Contents(index), Token).IsAttributeEndToken Then Return Nothing
            Return DirectCast(Contents(index), Token)
        End Get
    End Property

    Public ReadOnly Property IndexOfFirstTokenType(ByVal tokenType As System.Type, _
    Optional ByVal startIndex As Integer = -1) As Integer
        Get
            Dim tokenIndex As Integer
            Dim t As Token

            ' Exact type match only, so subclasses do not count, searched from Max(startIndex,
            ' first logical index) to the last logical token; -1 when nothing matches or there is
            ' no logical token.
            If ContentsCount = 0 OrElse IsNothing(FirstLogicalToken) Then Return -1
            For tokenIndex = Max(startIndex, _
            FirstLogicalToken.LogicalLineIndex) To LastLogicalToken.LogicalLineIndex
                t = DirectCast(Contents(tokenIndex), Token)
                If t.GetType Is tokenType Then Return tokenIndex
            Next tokenIndex
            Return -1
        End Get
    End Property

    Public ReadOnly Property IndexOfLastTokenType(ByVal tokenType As System.Type) As Integer
        Get
            Dim tokenIndex As Integer
            Dim t As Token

            ' Same exact-type test scanning backward, so the last occurrence in the logical span
            ' is found first.
            For tokenIndex = LastLogicalToken.LogicalLineIndex To FirstLogicalToken. _
            LogicalLineIndex Step -1
                t = DirectCast(Contents(tokenIndex), Token)
                If t.GetType Is tokenType Then Return tokenIndex
            Next tokenIndex
            Return -1
        End Get
    End Property
    Public ReadOnly Property IndexOfFirstTokenTypeSubclass( _
    ByVal tokenType As System.Type, _
    Optional ByVal startIndex As Integer = 0) As Integer
        Get
            Dim tokenIndex As Integer
            Dim t As Token

            ' IsSubclassOf excludes tokenType itself: passing KeywordToken finds a ThenToken but
            ' never a token whose type is exactly KeywordToken.
            For tokenIndex = Max(startIndex, FirstLogicalToken.LogicalLineIndex) To LastLogicalToken.LogicalLineIndex
                t = DirectCast(Contents(tokenIndex), Token)
                If t.GetType.IsSubclassOf(tokenType) Then Return tokenIndex
            Next tokenIndex
            Return -1
        End Get
    End Property

    Public ReadOnly Property IndexOfLastTokenTypeSubclass( _
    ByVal tokenType As System.Type) As Integer
        Get
            Dim tokenIndex As Integer
            Dim t As Token

            For tokenIndex = LastLogicalToken.LogicalLineIndex To _
            FirstLogicalToken.LogicalLineIndex Step -1
                t = DirectCast(Contents(tokenIndex), Token)
                If t.GetType.IsSubclassOf(tokenType) Then Return tokenIndex
            Next tokenIndex
            Return -1
        End Get
    End Property

    Public ReadOnly Property AnyTokenIs(ByVal tokenType As System.Type) As Boolean
        Get
            If IndexOfFirstTokenType(tokenType) = -1 Then Return False
            Return True
        End Get
    End Property

    Public ReadOnly Property AnyTokenIsSubClassOf(ByVal tokenType As System.Type) As Boolean
        Get
            Dim t As Token
            ' Unlike AnyTokenIs, this scans every token, attributes and comments included, not
            ' just the logical span.
            For Each t In Contents
                If t.GetType.IsSubclassOf(tokenType) Then Return True
            Next

            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim sb As New System.Text.StringBuilder
            Dim cTypeStatement As New CTypeStatement
            Dim tokenIndex As Integer
            Dim token As Token
            Dim identifierReferenceToken As IdentifierReferenceToken
            Dim leftParenToken As LeftParenToken
            Dim RightParenToken As RightParenToken
            Dim t As Token
            Dim isNothingStatement As New IsNothingStatement

            ' tokenIndex is moved forward inside the loop when a CType expression is consumed or
            ' an empty () is skipped, so tokens in those ranges are never emitted.
            For tokenIndex = 0 To ContentsCount - 1
                token = DirectCast(Contents(tokenIndex), Token)

                If cTypeStatement.Match(Me, tokenIndex) Then
                    sb.Append(cTypeStatement.ToCSharp)
                    ' The loop's Next then resumes at the token after EndingPos.
                    tokenIndex = cTypeStatement.EndingPos
                Else

                    sb.Append(token.ToCSharp)
                    ' A space follows every token except an opening paren, the last token and a
                    ' token right before a closing paren, e.g. Foo ( x ) becomes Foo (x), and the
                    ' fixes below later make it Foo(x).
                    If tokenIndex < ContentsCount - 1 And Not token.IsLeftParenToken Then
                        t = token.NextLogicalToken
                        If IsNothing(t) Then
                            sb.Append(" ")
                        Else
                            If Not t.IsRightParenToken Then sb.Append(" ")
                        End If
                    End If

                    ' Adding 2 skips the ( and ) that SkipNextTwoParenthesisTokens found directly
                    ' after this identifier.
                    If token.SkipNextTwoParenthesisTokens Then tokenIndex += 2
                    If token.AddParenthesisAfterNew Then sb.Append("()")
                    ' Runs while the current token is the identifier, so the default values it
                    ' stores on later comma and paren tokens are set before the loop reaches them.
                    token.AddOptionalArguments()

                    'Add a "[]" after any New Type() constructor call
                    'else, things like the ODBC API if broken:
                    If token.IsNewToken Then
                        ' Looks for New, a type name, (, ) and then a token emitting {, as in New
                        ' Integer() {1, 2}; both parentheses are then flagged ForArray.
                        t = token.NextLogicalToken
                        If Not IsNothing(t) Then
                            t = t.NextLogicalToken
                            If Not IsNothing(t) AndAlso t.IsLeftParenToken Then
                                t = t.NextLogicalToken
                                If t.IsRightParenToken Then
                                    t = t.NextLogicalToken
                                    If Not IsNothing(t) AndAlso t.ToCSharp = "{" Then
                                        DirectCast(token.NextLogicalToken.NextLogicalToken, _
                                            LeftParenToken).ForArray = True
                                        DirectCast(token.NextLogicalToken.NextLogicalToken. _
                                            NextLogicalToken, RightParenToken).ForArray = True
                                    End If
                                End If
                            End If
                        End If
                    End If

                    If token.IsIdentifierReferenceToken Then
                        identifierReferenceToken = DirectCast(token, IdentifierReferenceToken)
                        If identifierReferenceToken.ReferencesDefaultProperty Then
                            ' For a default property reference, the parenthesis after the name and
                            ' its matching one are both flagged ForArray.
                            leftParenToken = DirectCast(token.NextLogicalToken, LeftParenToken)
                            leftParenToken.ForArray = True
                            leftParenToken.MatchingRightParenToken.ForArray = True
                        End If
                    End If

                    If token.IsIdentifierReferenceToken Then
                        identifierReferenceToken = DirectCast(token, IdentifierReferenceToken)
                        If Not IsNothing(identifierReferenceToken.Definition) Then
                            If identifierReferenceToken.Definition.IsArray Then
                                'ms/vb was allowing the optional () after the name instead of [] afterwards
                                'There can be one "optional () after the name" removed in the identifier reference parse--that gets replaced by a [] in this ToCSharp method
                                t = token.NextLogicalToken
                                If Not IsNothing(t) Then
                                    If t.IsLeftParenToken Then
                                        RightParenToken = DirectCast(t, LeftParenToken). _
                                        MatchingRightParenToken
                                        If Not IsNothing(RightParenToken) Then
                                            t = RightParenToken.NextLogicalToken
                                            If Not IsNothing(t) Then
                                                If t.IsLeftParenToken Then
                                                    leftParenToken = DirectCast(t, LeftParenToken)
                                                    leftParenToken.ForArray = True
                                                    RightParenToken = leftParenToken. _
                                                        MatchingRightParenToken
                                                    If Not IsNothing(RightParenToken) Then
                                                        RightParenToken.ForArray = True
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next tokenIndex
            ' Trailing spaces left by the spacing rule are trimmed after the text fixes.
            Return CheapFixesToCSharp(sb.ToString).TrimEnd
        End Get
    End Property
    Private Function CheapFixesToCSharp(ByVal s As String) As String
        Dim result As String

        ' Each replacement works on the previous result, and any step that yields Nothing makes
        ' the whole result empty. The ColumnHeader and Control patterns contain " ()", so they
        ' must run before " (" is replaced.
        result = CSharpReplace(s, "GetType.", "GetType().")
        If IsNothing(result) Then Return ""

        'Replace "(new System.Windows.Forms.ColumnHeader ()" with "(new System.Windows.Forms.ColumnHeader[]"
        result = CSharpReplace(result, "(new System.Windows.Forms.ColumnHeader ()", _
            "(new System.Windows.Forms.ColumnHeader[]")
        If IsNothing(result) Then Return ""

        'Replace "(new System.Windows.Forms.Control ()" with "(new System.Windows.Forms.Control[]"
        result = CSharpReplace(result, "(new System.Windows.Forms.Control ()", _
            "(new System.Windows.Forms.Control[]")
        If IsNothing(result) Then Return ""

        'Remove the space between the method name and the parens to conform to C# standards
        '(tokenizer messed up is the reason why it is there)
        result = CSharpReplace(result, " (", "(")
        If IsNothing(result) Then Return ""

        'Remove an extra "()" before a member access, e.g. "Foo()().bar" becomes "Foo().bar"
        result = CSharpReplace(result, ")().", ").")
        If IsNothing(result) Then Return ""

        'Remove the space between the last variable and the comma
        result = CSharpReplace(result, " ,", ",")
        If IsNothing(result) Then Return ""
        'Remove the space between the variable name and the "["
        result = CSharpReplace(result, " [", "[")
        If IsNothing(result) Then Return ""
        'Replace ",  " with ", "
        result = CSharpReplace(result, ",  ", ", ")
        If IsNothing(result) Then Return ""
        'Remove the space between things like "CharRange.cpMax" and "."
        result = CSharpReplace(result, " .", ".")

        If IsNothing(result) Then Return ""

        ' Repeats while a call reports a change; the first call that returns False ends the loop.
        Do While ChangeSecondParenthesisToBrackets(result)
        Loop

        Return result
    End Function
    Private Function ChangeSecondParenthesisToBrackets(ByRef s As String) As Boolean
        'change the second opening and closing paren to brackets
        'i.e. m_prodFeature(nProductType)(nIndex) changes to m_prodFeature(nProductType)[nIndex]

        Dim nStart As Integer
        Dim nEnd As Integer
        Dim nLen As Integer
        Dim sTmp As String

        'first open paren
        nStart = InStr(s, "(")
        sTmp = s
        ' Positions are 1-based, as InStr and Mid use them; a string without ( has no group to
        ' convert.
        If nStart = 0 Then Return False

        'second open paren;
        nStart = (ExpressionLength(Right(sTmp, sTmp.Length - nStart)) + nStart + 2)

        'change from left paren to left bracket
        If Mid(sTmp, nStart, 1) <> "(" Then Return False
        Mid(sTmp, nStart, 1) = "["

        'move past the expression between the parens
        nStart = (ExpressionLength(Right(sTmp, sTmp.Length - nStart)) + nStart + 1)

        'change from right paren to right bracket
        If Mid(sTmp, nStart, 1) <> ")" Then Return False
        Mid(sTmp, nStart, 1) = "]"

        ' s is assigned only after both parens were found, so a partial conversion is never
        ' returned.
        s = sTmp
        Return True
    End Function
End Class
