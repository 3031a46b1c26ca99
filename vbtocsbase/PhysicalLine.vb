Option Strict On
Option Explicit On

''' <summary>
''' One source line after trailing whitespace is trimmed. It is split into tokens, and each token is
''' also added to the logical line it belongs to. A line ending in a continuation leaves its logical
''' line open for the next physical line.
''' </summary>
Public Class PhysicalLine
    Inherits LineAbstract

    ''' <summary>
    ''' Shared by every PhysicalLine, so an attribute opened with &lt; on one line is still open
    ''' when a later line reaches its &gt;.
    ''' </summary>
    Private Shared inAttribute As Boolean = False
    Private m_Text As String
    Private m_LineNumber As Integer
    Private m_HasLineContinuation As Boolean = False

    Public Sub New()
    End Sub

    Public Sub New(ByVal line As String, ByVal lineNumber As Integer, ByVal vbFile As VBFile)
        MyBase.New(vbFile)
        ' Trailing spaces and tabs are trimmed so that a final _ is the last character and takes
        ' the end-of-line continuation branch.
        Me.Text = RTrim(line)
        Me.File = vbFile
        Me.LineNumber = lineNumber
    End Sub

    Public Property HasLineContinuation() As Boolean
        Get
            Return m_HasLineContinuation
        End Get
        Set(ByVal Value As Boolean)
            m_HasLineContinuation = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return Me.Text
    End Function

    Public Property Text() As String
        Get
            Return m_Text
        End Get

        Set(ByVal Value As String)
            m_Text = Value
        End Set
    End Property

    Public Overrides Property Tokens() As LineTokenCollection
        Get
            ' Created on first read, so Tokens is never Nothing.
            If IsNothing(m_tokens) Then m_tokens = New PhysicalLineTokenCollection
            Return m_tokens
        End Get
        Set(ByVal Value As LineTokenCollection)
            m_tokens = Value
        End Set
    End Property

    Public Property LineNumber() As Integer
        Get
            Return m_LineNumber
        End Get

        Set(ByVal Value As Integer)
            m_LineNumber = Value
        End Set
    End Property

    Public ReadOnly Property PreviousLine() As PhysicalLine
        Get
            ' LineNumber starts at 1, so the first line has no predecessor.
            If LineNumber = 1 Then Return Nothing
            Return CType(File.PhysicalLines.Contents.Item(LineNumber - 2), PhysicalLine)
        End Get
    End Property

    ''' <summary>
    ''' The logical line that owns the previous physical line's last token. It is Nothing when there
    ''' is no previous line or it produced no tokens.
    ''' </summary>
    Private ReadOnly Property PreviousLogicalLine() As LogicalLine
        Get
            If IsNothing(PreviousLine) Then Return Nothing
            If PreviousLine.Tokens.ContentsCount = 0 Then
                Return Nothing
            End If
            Return PreviousLine.Tokens.LastToken.LogicalLine
        End Get
    End Property

    ''' <summary>
    ''' A &lt; may open an attribute only at the start of a logical line or after a comma or left
    ''' parenthesis. Otherwise it is treated as ordinary text, such as a less-than.
    ''' </summary>
    Private Function CanNextTokenBeAttributeStart(ByVal l As LogicalLine) As Boolean
        If l.Tokens.ContentsCount = 0 Then Return True
        ' Any other last token falls through and returns False, the default for a Boolean
        ' function.
        If l.LastToken.IsCommaToken Or l.LastToken.IsLeftParenToken Then Return True
    End Function

    ''' <summary>
    ''' Walks the trimmed text once, character by character. Positions are offsets into the text
    ''' with leading whitespace stripped, not into Text.
    ''' </summary>
    Public Sub Parse()
        ' the character currently being examined
        Dim cc As Char

        Dim dateString As String

        ' This will hold a copy of the text for the line with no leading spaces
        Dim l As String = StripWhitespace(Me.Text)

        ' This will hold this line's text as an array character by character.  This is so I can
        ' iterate over each individual character and decide what to do with it.
        Dim a() As Char = l.ToCharArray
        Dim logicalLine As LogicalLine
        Dim finishedLine As LogicalLine
        Dim i As Integer
        Dim u As Integer
        Dim j As Integer

        ' an indicator used to record whether the character being processed is within a string
        ' constant
        Dim stringConstant As Boolean
        Dim mc As Integer

        u = UBound(a)
        ' the entire line is parsed one character at a time

        Dim currentLogicalToken As String = ""
        ' Offset where the pending token began. It is reset after each token is emitted.
        Dim positionInLine As Integer = 0

        ' A continued previous line shares its logical line with this one. Otherwise a new
        ' unclassified line is chained after the previous logical line.
        If IsNothing(PreviousLine) Then
            logicalLine = New UndefinedLine(File, Me)
        Else
            If PreviousLine.HasLineContinuation Then
                logicalLine = PreviousLogicalLine
            Else
                logicalLine = New UndefinedLine(File, PreviousLogicalLine, Me)
            End If
        End If

        ' UBound gives -1 for an empty array.
        If u = -1 Then
            ' the line contains no characters, so it is represented by a single blank token
            AddBlankToken(0, logicalLine)

        Else

            ' almost all of the work in parsing this file is done inside this loop.  It is
            ' executing once for each character in the line.  Some characters result in just
            ' appending the character to the current token, others result in appending the
            ' character to the current token and then ending the token.  Some result in moving
            ' on and starting a new token.

            For i = 0 To u

                ' the current character is the ith character in the line
                cc = a(i)

                ' if I am in a string constant and I get a character that does not terminate the
                ' string constant, then there is nothing special to do with it.  Just append it to
                ' the intermediate token
                If stringConstant And Not (cc = """"c) Then
                    ' Inside a string every character except a quote is kept as is, so delimiters
                    ' there never split tokens.
                    currentLogicalToken = currentLogicalToken & cc
                Else
                    Select Case cc

                        Case "<"c
                            ' The pending text is flushed before the attribute start so it stays a
                            ' separate token.
                            If CanNextTokenBeAttributeStart(logicalLine) Then
                                inAttribute = True
                                AddToken(currentLogicalToken, positionInLine, logicalLine)
                                AddAttributeStartToken(i, logicalLine)
                                currentLogicalToken = ""
                                positionInLine = i + 1
                            Else
                                currentLogicalToken = currentLogicalToken & cc
                            End If
                        Case ">"c
                            ' Only a > closing an open attribute ends it. Any other > is kept as
                            ' operator text.
                            If inAttribute Then
                                inAttribute = False
                                AddToken(currentLogicalToken, positionInLine, logicalLine)
                                AddAttributeEndToken(i, logicalLine)
                                currentLogicalToken = ""
                                positionInLine = i + 1
                            Else
                                currentLogicalToken = currentLogicalToken & cc
                            End If
                        Case "#"c
                            ' mc only records whether a closing hash was found.
                            mc = -1

                            ' since we have a hash we may be starting a date constant
                            dateString = ""
                            ' Collects the text up to the next hash. For example, #1/2/2003# gives
                            ' 1/2/2003.
                            For j = i + 1 To u
                                If (a(j) = "#"c) Then
                                    ' yes, I found another hash
                                    mc = i

                                    ' end the search
                                    Exit For
                                End If
                                dateString = dateString & CStr(a(j))
                            Next

                            ' we may or may not have a matched pair.  If not, this is not
                            ' a date
                            If mc = -1 Then
                                ' non-matching hash so just append the character
                                currentLogicalToken = currentLogicalToken & CStr(cc)

                            Else
                                ' matched pair, we may have a date token
                                If IsDate(dateString) Then
                                    AddToken(currentLogicalToken, positionInLine, logicalLine)
                                    AddDateToken(dateString, positionInLine, logicalLine)
                                    currentLogicalToken = ""
                                    ' i jumps to the closing hash, and the loop's increment then
                                    ' moves past it.
                                    positionInLine = j + 1
                                    i = j
                                Else
                                    ' if this is not a date then just append and move
                                    ' along
                                    currentLogicalToken = currentLogicalToken & CStr(cc)
                                End If
                            End If

                        Case """"c
                            If Not stringConstant Then
                                ' found the beginning of a string constant
                                stringConstant = True
                                AddToken(currentLogicalToken, positionInLine, logicalLine)
                                currentLogicalToken = ""
                                ' The token position starts at the opening quote itself. The quote
                                ' character is not added to the content.
                                positionInLine = i

                            ElseIf i < u Then
                                ' we are already in a string constant so finding a quote may be the end
                                ' of the string
                                If CStr(a(i + 1)) = """" Then
                                    ' we just found an escaped ", we don't want to end the string, but we need to
                                    ' keep the ""
                                    currentLogicalToken = currentLogicalToken & """"""
                                    ' Skips the second quote of the pair so it is not read as a
                                    ' new string start. The content keeps both quotes.
                                    i = i + 1
                                Else
                                    ' we just found the ending quote for the string
                                    AddStringToken(currentLogicalToken, positionInLine, logicalLine)
                                    currentLogicalToken = ""
                                    positionInLine = i + 1
                                    stringConstant = False
                                End If
                            Else
                                ' the quote is the last character on the line, so it ends the string
                                AddStringToken(currentLogicalToken, positionInLine, logicalLine)
                                currentLogicalToken = ""
                                positionInLine = i + 1
                                stringConstant = False
                            End If

                        Case ","c
                            ' Commas are emitted as their own token, which also lets a following <
                            ' start an attribute.
                            AddToken(currentLogicalToken, positionInLine, logicalLine)
                            AddCommaToken(i, logicalLine)
                            currentLogicalToken = ""
                            positionInLine = i + 1

                        Case "'"c
                            AddToken(currentLogicalToken, positionInLine, logicalLine)
                            ' Mid is one-based, so i + 2 is the character after the apostrophe.
                            ' For "x 'hi", i is 2 and the comment text is "hi".
                            AddCommentToken(Mid(l, i + 2), i + 1, logicalLine)
                            currentLogicalToken = ""
                            Exit For

                        ' IsRemark is given the rest of the line from this character on; REM counts
                        ' only at the start of a token, not inside a name such as lorem.
                        Case "R"c
                            ' if we encounter a remark then everything from here on is a comment
                            ' the token and comment tokens are added, and the
                            ' line is not parsed any more
                            If currentLogicalToken = "" AndAlso IsRemark(Mid(l, i + 1)) Then
                                AddToken(currentLogicalToken, positionInLine, logicalLine)
                                ' Text exists beyond "REM" plus its separator only when u > i + 3.
                                ' Mid(l, i + 5) then skips both. For "REM note" at i = 0 the
                                ' comment is "note".
                                If u > i + 3 Then
                                    AddCommentToken(Mid(l, i + 5), i + 1, logicalLine)
                                Else
                                    AddCommentToken("", i, logicalLine)
                                End If

                                currentLogicalToken = ""
                                Exit For

                            Else
                                currentLogicalToken = currentLogicalToken & CStr(cc)
                            End If

                        ' Mirrors the R branch so that a remark beginning with lowercase r is
                        ' found too.
                        Case "r"c
                            ' if we encounter a remark then everything from here on is a comment
                            ' the token and comment tokens are added, and the
                            ' line is not parsed any more
                            If currentLogicalToken = "" AndAlso IsRemark(Mid(l, i + 1)) Then
                                AddToken(currentLogicalToken, positionInLine, logicalLine)
                                If u > i + 3 Then
                                    AddCommentToken(Mid(l, i + 5), i + 1, logicalLine)
                                Else
                                    AddCommentToken("", i, logicalLine)
                                End If
                                currentLogicalToken = ""
                                Exit For

                            Else
                                currentLogicalToken = currentLogicalToken & CStr(cc)
                            End If

                            ' handle operator characters here
                        Case "+"c, "-"c
                            ' This should end one token and begin a new one
                            ' one exception - exponential notation.  + or - can only be part of
                            ' exponential notation if it follows a number ending with the character "e"
                            If (currentLogicalToken.Length > 1) AndAlso _
                            ((Right(currentLogicalToken, 1).ToUpper = "E") And _
                            IsNumeric(Left(currentLogicalToken, currentLogicalToken.Length - 1))) AndAlso _
                            (i < u) Then
                                ' first make sure that the next character is a numeric
                                ' digit, if not, we know this is not a numeric constant.
                                If IsNumeric(a(i + 1)) Then
                                    currentLogicalToken = currentLogicalToken & cc

                                Else
                                    AddToken(currentLogicalToken, positionInLine, logicalLine)
                                    ' The operator becomes the new pending token rather than being
                                    ' emitted, so a following = can join it.
                                    currentLogicalToken = CStr(cc)
                                    positionInLine = i
                                End If

                            Else
                                ' just a plain old + or -, end the current token and start
                                ' a new one with it
                                AddToken(currentLogicalToken, positionInLine, logicalLine)
                                ' Kept pending so a following = can make += or -=.
                                currentLogicalToken = CStr(cc)
                                positionInLine = i
                            End If

                        Case "*"c
                            ' This should end one token and begin a new one
                            AddToken(currentLogicalToken, positionInLine, logicalLine)
                            currentLogicalToken = CStr(cc)
                            positionInLine = i


                        Case "/"c
                            ' This should end one token and begin a new one
                            AddToken(currentLogicalToken, positionInLine, logicalLine)
                            currentLogicalToken = CStr(cc)
                            positionInLine = i

                        Case "&"c
                            ' What we do here depends on the context.
                            ' No space before & means it is part of the token being built, so
                            ' it is appended. At the start of a line, as on a continued line, it
                            ' is an operator.
                            If i > 0 AndAlso a(i - 1) <> " "c Then
                                ' This & is in the middle of a long number or identifier,
                                ' so just append it
                                currentLogicalToken = currentLogicalToken & cc

                            Else
                                AddToken(currentLogicalToken, positionInLine, logicalLine)
                                If i < u Then
                                    ' &O and &H begin octal and hex literals, and &= is an
                                    ' assignment. All three keep & pending so the rest joins
                                    ' it.
                                    If (a(i + 1) = "O"c Or a(i + 1) = "H"c Or a(i + 1) = "="c) Then
                                        ' the start of an octal or hex constant or of "&="
                                        currentLogicalToken = CStr(cc)
                                        positionInLine = i
                                    Else
                                        ' a string concatenation
                                        AddConcatenationToken(i, logicalLine)
                                        currentLogicalToken = ""
                                        positionInLine = i + 1
                                    End If

                                Else
                                    ' this is at the very end of the line
                                    AddConcatenationToken(i, logicalLine)
                                    currentLogicalToken = ""
                                End If
                            End If


                        ' Runs only outside strings. A pending operator combines with = into one
                        ' token such as <= or &=.
                        Case "="c
                            ' an = following &, +, -, *, /, < or > belongs to that operator

                            If ((currentLogicalToken <> "&") And
                            (currentLogicalToken <> "+") And
                            (currentLogicalToken <> "-") And
                            (currentLogicalToken <> "*") And
                            (currentLogicalToken <> "/") And
                            (currentLogicalToken <> "<") And
                            (currentLogicalToken <> ">")) Then

                                AddToken(currentLogicalToken, positionInLine, logicalLine)
                                currentLogicalToken = CStr(cc)
                                ' A lone = is emitted at once as its own token.
                                AddToken(currentLogicalToken, positionInLine, logicalLine)
                                currentLogicalToken = ""
                                positionInLine = i + 1

                            Else
                                ' well the previous token is an &, +, -, *, /, <, or > so
                                ' I just add the = to the intermediate token
                                currentLogicalToken = currentLogicalToken & CStr(cc)
                                AddToken(currentLogicalToken, positionInLine, logicalLine)
                                currentLogicalToken = ""
                                positionInLine = i + 1
                            End If

                        Case "("c
                            ' first add the current token to the tokens.
                            AddToken(currentLogicalToken, positionInLine, logicalLine)

                            ' now add the left paren
                            AddLeftParenToken(i, logicalLine)

                            ' clear the intermediate token
                            currentLogicalToken = ""
                            positionInLine = i + 1

                        Case ")"c
                            ' first add the current token to the tokens.
                            AddToken(currentLogicalToken, positionInLine, logicalLine)

                            ' now add the Right paren
                            AddRightParenToken(i, logicalLine)

                            ' clear the intermediate token
                            currentLogicalToken = ""
                            positionInLine = i + 1

                        Case "{"c
                            ' first add the current token to the tokens.
                            AddToken(currentLogicalToken, positionInLine, logicalLine)

                            ' now add the array start
                            AddArrayStartToken(i, logicalLine)

                            ' clear the intermediate token
                            currentLogicalToken = ""
                            positionInLine = i + 1

                        Case "}"c
                            ' first add the current token to the tokens.
                            AddToken(currentLogicalToken, positionInLine, logicalLine)

                            ' now add the array end
                            AddArrayEndToken(i, logicalLine)

                            ' clear the intermediate token
                            currentLogicalToken = ""
                            positionInLine = i + 1

                        ' A continuation does not add a token. It only sets HasLineContinuation,
                        ' which keeps the logical line open across physical lines.
                        Case "_"c
                            ' The line continuation character of Visual Basic.  This can be tricky, because
                            ' this character can occur inside of identifier names.
                            If i > 0 Then
                                ' In VB, a valid continuation has to be preceded
                                ' by either a space or tab and followed by either a space or tab (or
                                ' nothing) This is to prevent issues with keywords or variables which may
                                ' contain the underline character.
                                If (a(i - 1) = " "c) Or
                                  CStr(a(i - 1)) = vbTab Then
                                    If i < u Then
                                        If (a(i + 1) = " "c) Or CStr(a(i + 1)) = vbTab Then
                                            AddToken(currentLogicalToken, positionInLine, logicalLine)
                                            ' Read by the next physical line's Parse to keep
                                            ' filling the same logical line.
                                            Me.HasLineContinuation = True
                                            currentLogicalToken = ""
                                            positionInLine = i + 1
                                        Else
                                            ' there are characters that follow the _, so just append it
                                            currentLogicalToken = currentLogicalToken & cc
                                        End If

                                    Else
                                        ' the line continuation character is the last character on the line
                                        AddToken(currentLogicalToken, positionInLine, logicalLine)
                                        Me.HasLineContinuation = True
                                        currentLogicalToken = ""
                                        positionInLine = i + 1
                                    End If

                                Else
                                    ' this underline is not preceded by white space, so it can't be a
                                    ' continuation character.  Just append the current character
                                    currentLogicalToken = currentLogicalToken & cc
                                End If

                            Else
                                If i < u Then
                                    If (a(i + 1) = " "c) Or CStr(a(i + 1)) = vbTab Then
                                        AddToken(currentLogicalToken, positionInLine, logicalLine)
                                        Me.HasLineContinuation = True
                                        currentLogicalToken = ""
                                        positionInLine = i + 1

                                    Else
                                        ' there are characters that follow the _, so just append it
                                        currentLogicalToken = currentLogicalToken & cc
                                    End If

                                Else
                                    ' the line continuation character is the last character on the line
                                    AddToken(currentLogicalToken, positionInLine, logicalLine)
                                    Me.HasLineContinuation = True
                                    currentLogicalToken = ""
                                    positionInLine = i + 1
                                End If
                            End If

                        Case ":"c
                            ' AndAlso stops a(i + 1) from being read when the colon is the last
                            ' character.
                            If (i <> u) AndAlso (CStr(a(i + 1)) = "=") Then
                                ' Found the start of a ":=" combination
                                ' first terminate the current token
                                AddToken(currentLogicalToken, positionInLine, logicalLine)

                                AddColonEqualsToken(i, logicalLine)

                                ' initialize a new current token.
                                currentLogicalToken = ""

                                ' skip the = sign since it is part of the token just added
                                i = i + 1

                                ' Start the token for the data that follows
                                positionInLine = i + 1

                            ElseIf i > 0 Then

                                ' A colon after whitespace separates statements. The current
                                ' logical line is classified, and a new one begins on the same
                                ' physical line.
                                If (a(i - 1) = " "c) Or
                                CStr(a(i - 1)) = vbTab Then
                                    ' if the previous character is a white space then
                                    ' this marks the end of a logical line

                                    'We need to terminate the current token and current logical line
                                    AddToken(currentLogicalToken, positionInLine, logicalLine)
                                    ' The finished line is kept so the next logical line can be
                                    ' chained after it.
                                    finishedLine = FinishLogicalLine(logicalLine)
                                    ' empty the current token
                                    currentLogicalToken = ""
                                    positionInLine = i + 1
                                    ' start the next logical line
                                    logicalLine = New UndefinedLine(File, finishedLine, Me)
                                Else
                                    ' if the previous character is not a space, we just append the current
                                    ' character
                                    currentLogicalToken = currentLogicalToken & cc
                                End If

                            Else
                                ' a colon at the start of the line ends the logical line
                                AddToken(currentLogicalToken, positionInLine, logicalLine)
                                finishedLine = FinishLogicalLine(logicalLine)
                                ' empty the current token
                                currentLogicalToken = ""
                                positionInLine = i + 1
                                ' start the next logical line
                                logicalLine = New UndefinedLine(File, finishedLine, Me)
                            End If


                        Case vbTab.Chars(0)
                            ' a tab ends the current token
                            AddToken(currentLogicalToken, positionInLine, logicalLine)
                            currentLogicalToken = ""
                            positionInLine = i + 1


                        Case " "c
                            ' end the current token by adding it to TokenCollection
                            AddToken(currentLogicalToken, positionInLine, logicalLine)
                            currentLogicalToken = ""
                            positionInLine = i + 1

                            ' handle regular characters here
                        Case Else
                            ' adds this character to the current token
                            currentLogicalToken = currentLogicalToken & cc
                    End Select
                End If
            Next i
        End If
        ' Flushes whatever token is still pending at the end of the line.
        AddToken(currentLogicalToken, positionInLine, logicalLine)
        ' FinishLogicalLine casts to UndefinedLine, so only an unclassified line may reach it. A
        ' continued line stays open for the next physical line.
        If (logicalLine.GetType Is GetType(UndefinedLine)) And Not HasLineContinuation Then
            FinishLogicalLine(logicalLine)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the undefined line with its classified form. The result goes into the parent's
    ''' logical lines, or the file's when there is no parent. It is returned so the next line can
    ''' chain after it.
    ''' </summary>
    Private Function FinishLogicalLine(ByVal l As LogicalLine) As LogicalLine
        Dim classifiedLine As LogicalLine

        classifiedLine = CType(l, UndefinedLine).ClassifyLine
        ' Points the shared token collection at the classified line.
        l.Tokens.Line = classifiedLine
        If IsNothing(classifiedLine.Parent) Then
            classifiedLine.File.LogicalLines.Add(classifiedLine)
        Else
            classifiedLine.Parent.LogicalLines.Add(classifiedLine)
        End If
        Return classifiedLine
    End Function

    ''' <summary>
    ''' Matches "REM" alone, or "REM" followed by a space or tab, ignoring case. Anything longer,
    ''' such as REMARK, is not a remark.
    ''' </summary>
    Private Function IsRemark(ByVal s As String) As Boolean
        Dim t As String = UCase(s)
        ' if the line starts with rem then assume that it is a remark
        If s.Length < 3 Then Return False
        If s.Length = 3 Then
            If t = "REM" Then Return True
            Return False
        End If
        ' Strings that match neither test fall through and return False.
        If Left(t, 3) = "REM" And (Mid(t, 4, 1) = " " Or Mid(t, 4, 1) = vbTab) Then Return True
    End Function

#Region "Token  Factory"
    ''' <summary>
    ''' Every token goes into this physical line's tokens and into its logical line's tokens. Its
    ''' index is its position within the logical line.
    ''' </summary>
    Private Sub AddToken(ByVal token As String, ByVal pos As Integer, ByVal logicalLine As LogicalLine)
        Dim undefined As UndefinedToken
        Dim t As Token

        ' Empty pending text is skipped, so runs of spaces or adjacent delimiters create no
        ' tokens.
        If token.Length = 0 Or IsNothing(logicalLine) Then Exit Sub
        undefined = New UndefinedToken(CType(logicalLine.Tokens, LogicalLineTokenCollection), logicalLine.Tokens.ContentsCount, token)
        t = undefined.ClassifyToken
        ' Text that ClassifyToken cannot turn into a token is dropped.
        If IsNothing(t) Then Exit Sub
        Me.Tokens.Add(t)
        logicalLine.Tokens.Add(t)
    End Sub

    ''' <summary>
    ''' There is no length check, so an empty string literal still yields a token.
    ''' </summary>
    Private Sub AddStringToken(ByVal token As String, ByVal pos As Integer, ByVal logicalLine As LogicalLine)
        Dim t As StringToken
        t = New StringToken(CType(logicalLine.Tokens, LogicalLineTokenCollection), logicalLine.Tokens.ContentsCount, token)
        Me.Tokens.Add(t)
        logicalLine.Tokens.Add(t)
    End Sub

    Private Sub AddAttributeToken(ByVal token As String, ByVal pos As Integer, ByVal logicalLine As LogicalLine)
        Dim t As AttributeToken
        t = New AttributeToken(CType(logicalLine.Tokens, LogicalLineTokenCollection), logicalLine.Tokens.ContentsCount, token)
        Me.Tokens.Add(t)
        logicalLine.Tokens.Add(t)
    End Sub

    Private Sub AddArrayEndToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine)
        Dim t As ArrayEndToken
        t = New ArrayEndToken(CType(logicalLine.Tokens, LogicalLineTokenCollection), logicalLine.Tokens.ContentsCount)
        Me.Tokens.Add(t)
        logicalLine.Tokens.Add(t)
    End Sub

    Private Sub AddArrayStartToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine)
        Dim t As ArrayStartToken
        t = New ArrayStartToken(CType(logicalLine.Tokens, LogicalLineTokenCollection), logicalLine.Tokens.ContentsCount)
        Me.Tokens.Add(t)
        logicalLine.Tokens.Add(t)
    End Sub

    Private Sub AddAttributeEndToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine)
        Dim t As AttributeEndToken
        t = New AttributeEndToken(CType(logicalLine.Tokens, LogicalLineTokenCollection), logicalLine.Tokens.ContentsCount)
        Me.Tokens.Add(t)
        logicalLine.Tokens.Add(t)
    End Sub

    Private Sub AddAttributeStartToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine)
        Dim t As AttributeStartToken
        t = New AttributeStartToken(CType(logicalLine.Tokens, LogicalLineTokenCollection), logicalLine.Tokens.ContentsCount)
        Me.Tokens.Add(t)
        logicalLine.Tokens.Add(t)
    End Sub

    Private Sub AddConcatenationToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine)
        Dim t As ConcatenationToken
        t = New ConcatenationToken(CType(logicalLine.Tokens, LogicalLineTokenCollection), logicalLine.Tokens.ContentsCount)
        Me.Tokens.Add(t)
        logicalLine.Tokens.Add(t)
    End Sub

    Private Sub AddDateToken(ByVal token As String, ByVal pos As Integer, ByVal logicalLine As LogicalLine)
        Dim t As DateToken

        t = New DateToken(CType(logicalLine.Tokens, LogicalLineTokenCollection), logicalLine.Tokens.ContentsCount, token)
        Me.Tokens.Add(t)
        logicalLine.Tokens.Add(t)
    End Sub

    ''' <summary>
    ''' Keeps an empty line represented, so PreviousLogicalLine still finds a token on it.
    ''' </summary>
    Private Sub AddBlankToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine)
        Dim t As BlankToken
        t = New BlankToken(CType(logicalLine.Tokens, LogicalLineTokenCollection), logicalLine.Tokens.ContentsCount)
        Me.Tokens.Add(t)
        logicalLine.Tokens.Add(t)
    End Sub

    Private Sub AddCommaToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine)
        Dim t As CommaToken
        t = New CommaToken(CType(logicalLine.Tokens, LogicalLineTokenCollection), logicalLine.Tokens.ContentsCount)
        Me.Tokens.Add(t)
        logicalLine.Tokens.Add(t)
    End Sub

    Private Sub AddCommentToken(ByVal token As String, ByVal pos As Integer, ByVal logicalLine As LogicalLine)
        Dim t As CommentToken
        t = New CommentToken(CType(logicalLine.Tokens, LogicalLineTokenCollection), logicalLine.Tokens.ContentsCount, token)
        Me.Tokens.Add(t)
        logicalLine.Tokens.Add(t)
    End Sub

    Private Sub AddColonEqualsToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine)
        Dim t As ColonEqualsToken
        t = New ColonEqualsToken(CType(logicalLine.Tokens, LogicalLineTokenCollection), logicalLine.Tokens.ContentsCount)
        Me.Tokens.Add(t)
        logicalLine.Tokens.Add(t)
    End Sub

    Private Sub AddLeftParenToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine)
        Dim t As LeftParenToken
        t = New LeftParenToken(CType(logicalLine.Tokens, LogicalLineTokenCollection), logicalLine.Tokens.ContentsCount)
        Me.Tokens.Add(t)
        logicalLine.Tokens.Add(t)
    End Sub

    Private Sub AddRightParenToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine)
        Dim t As RightParenToken
        t = New RightParenToken(CType(logicalLine.Tokens, LogicalLineTokenCollection), logicalLine.Tokens.ContentsCount)
        Me.Tokens.Add(t)
        logicalLine.Tokens.Add(t)
    End Sub

    Private Sub AddLineContinuationToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine)
        Dim t As LineContinuationToken
        t = New LineContinuationToken(CType(logicalLine.Tokens, LogicalLineTokenCollection), logicalLine.Tokens.ContentsCount)
        Me.Tokens.Add(t)
        logicalLine.Tokens.Add(t)
    End Sub

    Private Sub AddLineSplitToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine)
        Dim t As LineSplitToken
        t = New LineSplitToken(CType(logicalLine.Tokens, LogicalLineTokenCollection), logicalLine.Tokens.ContentsCount)
        Me.Tokens.Add(t)
        logicalLine.Tokens.Add(t)
    End Sub
#End Region

    ''' <summary>
    ''' Built fresh on each read. A logical line is added whenever it differs from the previous
    ''' token's line, in token order.
    ''' </summary>
    Public ReadOnly Property LogicalLines() As LogicalLineCollection
        Get
            Dim r As New LogicalLineCollection
            Dim l As LogicalLine = Nothing
            Dim t As Token

            For Each t In Tokens.Contents
                If Not l Is t.LogicalLine Then
                    l = t.LogicalLine
                    r.Add(l)
                End If
            Next t
            Return r
        End Get
    End Property
End Class
