''' <summary>
''' Holds one line of generated C# text, linked to its neighbours through PreviousTargetLine and
''' NextTargetLine and to the LogicalLine it came from. Helpers such as IsCaseStatement and
''' IsStartingBracket classify a line by the upper-cased first word of Text. The search helpers walk
''' the links and count lines starting with { or } to find matching switch, case, default and
''' function boundaries. ChangeCaseStatementToIfBlock uses them to move a case section out of its
''' switch into a standalone if block. MakeTempVarName keeps temporary names unique within a routine
''' through the TempVarNames table of the nearest preceding routine line.
''' </summary>
Public Class TargetLine
    Inherits VBConverterObject


#Region " Fields "

    Private m_LogicalLine As LogicalLine
    Private m_Text As String

#End Region '#Region " Fields "

#Region " Properties "


    Private m_Fixes As CompilerErrorFixCollection
    Private m_NextTargetLine As TargetLine
    Private m_PreviousTargetLine As TargetLine

    ''' <summary>
    ''' Names handed out by MakeTempVarName, stored as both key and value; only the table on a
    ''' routine line is used, and it is created on first read.
    ''' </summary>
    Public Property TempVarNames() As Hashtable
        Get
            If IsNothing(m_TempVarNames) Then
                m_TempVarNames = New Hashtable
            End If
            Return m_TempVarNames
        End Get
        Set(ByVal Value As Hashtable)
            m_TempVarNames = Value
        End Set
    End Property
    Private m_TempVarNames As Hashtable

    ''' <summary>
    ''' Forward link in the chain the search helpers walk; Nothing marks the last line. Setting it
    ''' does not update the other line's PreviousTargetLine.
    ''' </summary>
    Public Property NextTargetLine() As TargetLine
        Get
            Return m_NextTargetLine
        End Get
        Set(ByVal Value As TargetLine)
            m_NextTargetLine = Value
        End Set
    End Property

    Public Property PreviousTargetLine() As TargetLine
        Get
            Return m_PreviousTargetLine
        End Get
        Set(ByVal Value As TargetLine)
            m_PreviousTargetLine = Value
        End Set
    End Property

    Public Property Fixes() As CompilerErrorFixCollection
        Get
            If IsNothing(m_Fixes) Then
                m_Fixes = New CompilerErrorFixCollection()
            End If

            Return m_Fixes
        End Get
        Set(ByVal Value As CompilerErrorFixCollection)
            m_Fixes = Value
        End Set
    End Property


    Public Property LogicalLine() As LogicalLine
        Get
            Return m_LogicalLine
        End Get
        Set(ByVal Value As LogicalLine)
            m_LogicalLine = Value
        End Set
    End Property

    Public Property Text() As String
        Get
            Return m_Text
        End Get
        Set(ByVal Value As String)
            m_Text = Value
        End Set
    End Property

#End Region '#Region " Properties "

#Region " Subs and Functions "


    Public Sub New()
    End Sub

    Public Sub New(ByVal text As String, ByVal l As LogicalLine)
        Me.New()
        Me.Text = text
        Me.LogicalLine = l
    End Sub


    ''' <summary>
    ''' Tabs and CRLFs count as spaces. After trimming, the text is split on single spaces and the
    ''' first piece is upper-cased, so "  case 1:" gives CASE and a blank line gives an empty
    ''' string.
    ''' </summary>
    Public Function FirstWordToUpper() As String
        Dim str As String
        Dim sa() As String
        str = m_Text
        str = Replace(str, vbTab, " ")
        str = Replace(str, vbCrLf, " ")

        If IsNothing(str) Then
            Return ""
        End If
        str = Trim(str)
        sa = Split(str, " ")
        If UBound(sa) >= 0 Then
            Return Trim(sa(0)).ToUpper
        End If
        Return ""
    End Function


    ''' <summary>
    ''' Uses the same splitting as FirstWordToUpper but keeps the original case. Adjacent spaces
    ''' leave empty pieces, so "case  1" yields an empty second word. Returns an empty string when
    ''' there is no second piece.
    ''' </summary>
    Public Function SecondWord() As String
        Try
            Dim str As String
            Dim sa() As String
            str = m_Text
            str = Replace(str, vbTab, " ")
            str = Replace(str, vbCrLf, " ")

            If IsNothing(str) Then
                Return ""
            End If
            str = Trim(str)
            sa = Split(str, " ")
            If UBound(sa) >= 1 Then
                Return Trim(sa(1))
            End If
            Return ""
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    Public Function IsCaseStatement() As Boolean
        Try
            If FirstWordToUpper = "CASE" Then
                Return True
            End If
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' True when the next line starts another case or the default, or when this is the last line; a
    ''' line that is itself an opening brace never ends a case.
    ''' </summary>
    Public Function IsCaseEndingStatement() As Boolean
        If IsStartingBracket() Then Return False
        Dim nl As TargetLine
        nl = NextTargetLine()
        If IsNothing(nl) Then Return True

        If nl.IsCaseStatement Or nl.IsDefaultStatement Then
            Return True
        End If
        Return False
    End Function

    Public Function EndsWithStartingBracket() As Boolean
        Dim s As String
        s = Trim(Text)
        If s.Length = 0 Then Return False
        If Right(s, 1) = "{" Then
            Return True
        End If
        Return False
    End Function


    Public Function IsEndSelectStatement() As Boolean
        Try
            If IsNothing(LogicalLine) Then Return False
            If LogicalLine.IsEndSelectLine Then
                Return True
            End If
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Any first word ending in a colon counts except DEFAULT:, so retry: is a label while case 1:
    ''' is not, because its first word is CASE.
    ''' </summary>
    Public Function IsLabelStatement() As Boolean
        Try
            Dim s As String
            s = FirstWordToUpper()
            If s = "DEFAULT:" Then Return False
            If s = "" Then Return False
            If Right(s, 1) = ":" Then
                Return True
            End If
            Return False

        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' The first word must be exactly SWITCH, so switch (x) matches while switch(x), whose first
    ''' word is SWITCH(X), does not.
    ''' </summary>
    Private Function IsSwitchStatement() As Boolean
        Try
            If FirstWordToUpper = "SWITCH" Then
                Return True
            End If
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try

    End Function

    Public Function IsDefaultStatement() As Boolean
        Try
            If FirstWordToUpper = "DEFAULT:" Then
                Return True
            End If
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True only when { stands as a word by itself at the start, as in { or { x; a line that merely
    ''' ends in { is what EndsWithStartingBracket detects.
    ''' </summary>
    Public Function IsStartingBracket() As Boolean
        Try
            If FirstWordToUpper = "{" Then
                Return True
            End If
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    Public Function IsEndingBracket() As Boolean
        Try
            If FirstWordToUpper = "}" Then
                Return True
            End If
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Passes the text after the first ( to ExpressionStartingAt; when there is no (, InStr gives 0
    ''' and the whole text is passed.
    ''' </summary>
    Private Function SwitchExpression() As String
        Try
            Dim bracketLoc As Integer
            bracketLoc = InStr(Text, "(")
            Return ExpressionStartingAt(Mid(Text, bracketLoc + 1))
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Takes the text between the lowercase word case and the first colon. For "case 3:", InStr
    ''' gives positions 1 and 7, so Mid(Text, 5, 2) is " 3", which trims to 3.
    ''' </summary>
    Private Function CaseExpression() As String
        Try
            Dim caseLoc As Integer
            Dim colonLoc As Integer
            Dim ce As String
            caseLoc = InStr(Text, "case")
            colonLoc = InStr(Text, ":")
            ce = Mid(Text, caseLoc + 4, colonLoc - caseLoc - 4)
            ce = Trim(ce)
            Return ce
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' A single word is compared with ==, so switch x and case 3 give if (x == 3). A To between
    ''' other words makes a range test: 1 To 5 gives if (x &gt;= 1 &amp; x &lt;= 5). Any other
    ''' multi-word case is appended directly after the switch expression inside the parentheses.
    ''' </summary>
    Private Function MakeIfStatementFromCase( _
        ByVal switchExp As String _
        , ByVal caseExp As String _
        ) As String
        Try

            Dim sa() As String
            Dim leftExp As String
            Dim rightExp As String
            Dim IsToExp As Boolean
            Dim i As Integer

            'See if just an expression.
            sa = Split(caseExp, " ")
            If UBound(sa) = 0 Then
                Return "if (" + switchExp + " == " + caseExp + ")"
            End If

            'See if interval.
            leftExp = ""
            rightExp = ""
            IsToExp = False
            For i = 0 To UBound(sa)
                If sa(i).ToUpper = "TO" And i < UBound(sa) And i > 0 Then
                    IsToExp = True
                Else
                    If IsToExp Then
                        If rightExp = "" Then
                            rightExp = sa(i)
                        Else
                            rightExp = rightExp + " " + sa(i)
                        End If
                    Else
                        If leftExp = "" Then
                            leftExp = sa(i)
                        Else
                            leftExp = leftExp + " " + sa(i)
                        End If
                    End If
                End If
            Next

            If IsToExp Then
                Return "if (" + switchExp + " >= " + leftExp + " & " + switchExp + " <= " + rightExp + ")"
            End If
            Return "if (" + switchExp + caseExp + ")"


        Catch ex As Exception
            HandleException(ex)
            Return "if (" + switchExp + caseExp + ")"
        End Try
    End Function


    ''' <summary>
    ''' Walks backwards starting from the previous line, past any switch whose braces close
    ''' before this line. Returns Nothing if the start of the list is reached.
    ''' </summary>
    Private Function FindPrevSwitchStatement() As TargetLine
        Try
            Dim tl As TargetLine
            ' The count runs backwards: each } adds 1 and each { subtracts 1. Just past the
            ' switch's own opening brace the count is -1, so the loop stops on the switch line
            ' above it. With no previous line at all, the member access on Nothing throws and the
            ' handler returns Nothing.
            Dim bracketCount As Integer = 0
            tl = PreviousTargetLine()
            While Not (tl.IsSwitchStatement And bracketCount = -1)
                If tl.IsEndingBracket Then bracketCount += 1
                If tl.IsStartingBracket Then bracketCount -= 1
                tl = tl.PreviousTargetLine
                If IsNothing(tl) Then Return Nothing
            End While
            Return tl

        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Collects the lines after this case up to, but not including, the next case or default at
    ''' depth 0, or the } that closes the switch at depth -1. Inner braces are counted, so the cases
    ''' of a nested switch are kept. For example, x = 1; break; case 2: yields the two lines before
    ''' case 2:. On an exception, the lines gathered so far are returned.
    ''' </summary>
    Public Function FindCaseBlock( _
        ) As ArrayList

        Dim al As New ArrayList
        Try

            Dim tl As TargetLine
            tl = NextTargetLine()
            Dim bracketCount As Integer

            bracketCount = 0


            While Not IsNothing(tl)
                If tl.IsStartingBracket Then
                    bracketCount += 1
                End If
                If tl.IsEndingBracket Then
                    bracketCount -= 1
                    If bracketCount = -1 Then Exit While
                End If

                If (tl.IsCaseStatement And bracketCount = 0) _
                OrElse (tl.IsDefaultStatement And bracketCount = 0) Then
                    Exit While
                End If


                al.Add(tl)
                tl = tl.NextTargetLine
            End While

            Return al

        Catch ex As Exception
            HandleException(ex)
            Return al
        End Try
    End Function
    ''' <summary>
    ''' Walks forward with the same depth counting as FindCaseBlock. Returns the default at depth 0,
    ''' otherwise the switch's closing }, and Nothing only when the chain runs out first.
    ''' </summary>
    Private Function FindDefaultStatement() As TargetLine
        Dim tl As TargetLine
        tl = NextTargetLine()
        Dim bracketCount As Integer
        bracketCount = 0

        While Not IsNothing(tl)
            If tl.IsStartingBracket Then
                bracketCount += 1
            End If
            If tl.IsEndingBracket Then
                bracketCount -= 1
                If bracketCount = -1 Then Return tl
            End If
            If tl.IsDefaultStatement And bracketCount = 0 Then
                Return tl
            End If
            tl = tl.NextTargetLine
        End While
        Return Nothing
    End Function


    ''' <summary>
    ''' Rewrites this case as an if block: the if text, {, the case body, then }. The case and its
    ''' body are unlinked, then the block is spliced in right after the default label. When the
    ''' switch has no default, the block goes just before its closing brace as a new default
    ''' section. Without an enclosing switch nothing changes. If neither a default nor a closing
    ''' brace is found, the case is unlinked and the block is not inserted.
    ''' </summary>
    Public Sub ChangeCaseStatementToIfBlock()

        Dim switchTarget As TargetLine
        Dim caseBlock As ArrayList
        Dim defaultTL As TargetLine
        Dim ifTargetLine As TargetLine
        Dim collBegin As TargetLine
        Dim collEnd As TargetLine
        Dim defaultBegin As TargetLine
        Dim defaultEnd As TargetLine
        Dim ifStatementText As String


        switchTarget = Me.FindPrevSwitchStatement
        If IsNothing(switchTarget) Then Exit Sub
        ifStatementText = MakeIfStatementFromCase(switchTarget.SwitchExpression, Me.CaseExpression)
        ifTargetLine = New TargetLine(ifStatementText, Me.LogicalLine)

        Dim targetLines As New TargetLineCollection
        Dim tl As TargetLine
        targetLines.Add(ifTargetLine)
        targetLines.Add(New TargetLine("{", Me.LogicalLine))
        caseBlock = FindCaseBlock()
        For Each tl In caseBlock
            targetLines.Add(tl)
        Next
        targetLines.Add(New TargetLine("}", Me.LogicalLine))

        'Reconnect links
        collBegin = PreviousTargetLine()
        ' The removed case line and body keep their own links. That lets FindDefaultStatement
        ' below still walk forward from this line. An empty body ends at this line.
        If caseBlock.Count = 0 Then
            collEnd = NextTargetLine()
        Else
            collEnd = CType(caseBlock.Item(caseBlock.Count - 1), TargetLine).NextTargetLine
        End If
        collBegin.NextTargetLine = collEnd
        collEnd.PreviousTargetLine = collBegin


        'Now do the default statement . . 
        defaultTL = FindDefaultStatement()
        If IsNothing(defaultTL) Then Exit Sub

        ' Inserted at index 0 so the new "default:" comes before the if line. The new section
        ' ends with a break, as C# requires.
        If defaultTL.IsEndingBracket Then
            targetLines.Contents.Insert(0, New TargetLine("default:", Me.LogicalLine))
            targetLines.Add(New TargetLine("break;", Me.LogicalLine))
        End If

        ' With a default label, the block goes between that label and the line after it; at the
        ' closing brace, it goes between the brace and the line before it.
        If defaultTL.IsEndingBracket Then
            defaultBegin = defaultTL.PreviousTargetLine
            defaultEnd = defaultTL
        Else
            defaultBegin = defaultTL
            defaultEnd = defaultTL.NextTargetLine
        End If

        targetLines.SetPrevNext()
        ' These four assignments attach the first and last new lines to defaultBegin and
        ' defaultEnd in both directions.
        CType(targetLines.First, TargetLine).PreviousTargetLine = defaultBegin
        defaultBegin.NextTargetLine = CType(targetLines.First, TargetLine)
        CType(targetLines.Last, TargetLine).NextTargetLine = defaultEnd
        defaultEnd.PreviousTargetLine = CType(targetLines.Last, TargetLine)

    End Sub

    ''' <summary>
    ''' Returns the } that brings the depth back to 0, which is the brace matching the first { after
    ''' this line. A } seen before any { makes the count negative and is passed over. Returns
    ''' Nothing when the chain ends first.
    ''' </summary>
    Public Function FindEndOfFunction() As TargetLine
        Dim tl As TargetLine
        tl = NextTargetLine()
        Dim bracketCount As Integer
        bracketCount = 0

        While Not IsNothing(tl)
            If tl.IsStartingBracket Then
                bracketCount += 1
            End If
            If tl.IsEndingBracket Then
                bracketCount -= 1
                If bracketCount = 0 Then Return tl
            End If
            tl = tl.NextTargetLine
        End While
        Return Nothing
    End Function
    Public Function IsRoutineLine( _
        ) As Boolean
        If IsNothing(Me.LogicalLine) Then Return False
        Return LogicalLine.IsRoutineLineAbstract
    End Function

    ''' <summary>
    ''' Returns the nearest earlier line whose logical line is a routine; this line itself is not
    ''' checked.
    ''' </summary>
    Public Function ContainingRoutineLine( _
        ) As TargetLine

        Dim prevLine As TargetLine
        prevLine = PreviousTargetLine
        While Not IsNothing(prevLine)
            If prevLine.IsRoutineLine Then
                Return prevLine
            End If
            prevLine = prevLine.PreviousTargetLine
        End While
        Return Nothing
    End Function

    ''' <summary>
    ''' Strips dots, spaces, hyphens and square brackets, then reserves the name in the containing
    ''' routine's TempVarNames. A taken name gets the first free suffix counting up from 2: in one
    ''' routine, a.b gives ab, then ab2, then ab3 on later calls.
    ''' </summary>
    Public Function MakeTempVarName(ByVal desiredName As String) As String
        Dim tl As TargetLine
        tl = ContainingRoutineLine()
        Dim nm As String
        nm = desiredName
        nm = Replace(nm, ".", "")
        nm = Replace(nm, " ", "")
        nm = Replace(nm, "-", "")
        nm = Replace(nm, "[", "")
        nm = Replace(nm, "]", "")

        ' Outside any routine, the cleaned name is returned without being reserved, so repeated
        ' requests get the same name.
        If IsNothing(tl) Then Return nm
        If Not tl.TempVarNames.ContainsKey(nm) Then
            tl.TempVarNames.Add(nm, nm)
            Return nm
        End If

        Dim i As Integer
        i = 2
        While tl.TempVarNames.ContainsKey(nm + i.ToString)
            i = i + 1
        End While
        Dim tempName As String
        tempName = nm + i.ToString
        tl.TempVarNames.Add(tempName, tempName)
        Return tempName

    End Function

#End Region '#Region " Subs and Functions "

End Class
