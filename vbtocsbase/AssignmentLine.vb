''' <summary>
''' Logical line for an assignment statement. Parse splits the tokens around the assignment operator
''' into a left side and a right side, and ToCSharp joins them back into a C# statement. During
''' Parse, an assignment to the enclosing function's or property getter's own name marks that
''' routine to generate a return variable. ToCSharp then writes such targets as returnValue, so
''' Parse must run first. A Mid(...) = value target becomes a StringType.MidStmtStr call and flags
''' the file as needing compiler services. Any text queued in EventHandlerLines is appended after
''' the statement.
''' </summary>
Public Class AssignmentLine
    Inherits NonAggregateLogicalLine
    Private m_LeftSideTokens As AssignmentLeftSideTokenCollection
    Private m_RightSideTokens As StatementTokenCollection
    Private m_AssignmentToken As AssignmentToken
    Private m_EventHandlerLines As System.Collections.ArrayList

#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region

    Public Overrides Function IsAssignmentLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Holds extra C# lines that are written one per line after the statement. The getter creates
    ''' the list on first use, so callers never receive Nothing.
    ''' </summary>
    Public Property EventHandlerLines() As System.Collections.ArrayList
        Get
            If IsNothing(Me.m_EventHandlerLines) Then
                Me.m_EventHandlerLines = New System.Collections.ArrayList
            End If
            Return Me.m_EventHandlerLines
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            Me.m_EventHandlerLines = Value
        End Set
    End Property

    Public Property LeftSideTokens() As AssignmentLeftSideTokenCollection
        Get
            Return Me.m_LeftSideTokens
        End Get
        Set(ByVal Value As AssignmentLeftSideTokenCollection)
            Me.m_LeftSideTokens = Value
        End Set
    End Property
    Public Property RightSideTokens() As StatementTokenCollection
        Get
            Return Me.m_RightSideTokens
        End Get
        Set(ByVal Value As StatementTokenCollection)
            Me.m_RightSideTokens = Value
        End Set
    End Property
    Public Property AssignmentToken() As AssignmentToken
        Get
            Return Me.m_AssignmentToken
        End Get
        Set(ByVal Value As AssignmentToken)
            Me.m_AssignmentToken = Value
        End Set
    End Property

    ''' <summary>
    ''' A line qualifies when it has at least three logical tokens, lies inside a routine, and
    ''' contains a token derived from AssignmentToken. For example, x = 1 has exactly three.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 3 Then Return False
            If IsNothing(u.ContainingRoutineLine) Then Return False
            If u.Tokens.AnyTokenIsSubClassOf(GetType(AssignmentToken)) Then Return True
            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        ' The split uses the assignment operator found by searching from position 0. If there is
        ' none, the line is not an assignment.
        Dim assignmentTokenPosition As Integer = Me.IndexOfFirstTokenTypeSubclass(GetType(AssignmentToken), 0)
        If assignmentTokenPosition = -1 Then
            Return False
        End If

        Me.AssignmentToken = CType(Me.Tokens.Contents(assignmentTokenPosition), AssignmentToken)
        ' The right side runs from just after the operator to the last logical token. The left
        ' side runs from the first logical token to just before the operator.
        Me.RightSideTokens = New StatementTokenCollection(Me.Tokens, assignmentTokenPosition + 1, Me.LastLogicalToken.LogicalLineIndex)
        Me.LeftSideTokens = New AssignmentLeftSideTokenCollection(Me.Tokens, Me.FirstLogicalToken.LogicalLineIndex, assignmentTokenPosition - 1)
        Dim p As PropertyGetLine
        Dim r As RoutineLineAbstract = Me.ContainingRoutineLine
        ' In VB, assigning to the function's own name, with that name as the only left-side token,
        ' sets the return value. The function is therefore told to declare a return variable.
        If Not IsNothing(r) AndAlso r.IsFunctionLine Then
            Dim l As FunctionLine = CType(r, FunctionLine)
            If CType(l.Name, IdentifierToken).Value.ToUpper = Me.LeftSideTokens.FirstLogicalToken.Value.ToUpper And Me.LeftSideTokens.ContentsCount = 1 Then
                l.GenerateReturnVariable = True
            End If
        End If
        ' The same rule applies inside a property getter, matched against the containing
        ' property's name.
        p = Me.ContainingPropertyGetLine
        If Not IsNothing(p) Then
            If CType(p.ContainingPropertyLine.Name, IdentifierToken).Value.ToUpper = Me.LeftSideTokens.FirstLogicalToken.Value.ToUpper And Me.LeftSideTokens.ContentsCount = 1 Then
                p.GenerateReturnVariable = True
            End If
        End If
        ' A Mid assignment is written as a StringType.MidStmtStr call, so the file is marked as
        ' needing compiler services.
        If Me.IsMidAssignment Then
            Me.File.NeedsCompilerServices = True
        End If

        Return True

    End Function

    Function IsMidAssignment() As Boolean

        ' Only "MID" or "MID$" with the "=" operator and more than one left-side token counts as a
        ' Mid assignment.
        If Replace(Me.LeftSideTokens.FirstLogicalToken.Value.ToUpper, "$", "") = "MID" And Me.AssignmentToken.IsEqualsToken And Me.LeftSideTokens.LogicalTokenCount > 1 Then
            Return True
        End If
        Return False
    End Function

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            If Me.IsMidAssignment Then
                Return MidAssignmentToCSharp()
            End If
            Dim leftSide As String = LeftSideTokens.ToCSharp
            Dim p As PropertyGetLine
            Dim r As RoutineLineAbstract = Me.ContainingRoutineLine
            ' r is used without a Nothing check; Match accepts only lines that are inside a
            ' routine. The names are compared without regard to case, so in Function Total the
            ' line total = x is written with returnValue as its target.
            If r.IsFunctionLine AndAlso CType(r, FunctionLine).GenerateReturnVariable AndAlso CType(r.Name, IdentifierToken).Value.ToUpper = Me.LeftSideTokens.ToCSharp.ToUpper Then
                leftSide = "returnValue"
            End If
            p = Me.ContainingPropertyGetLine
            If Not IsNothing(p) Then
                If p.GenerateReturnVariable AndAlso CType(p.ContainingPropertyLine.Name, IdentifierToken).Value.ToUpper = Me.LeftSideTokens.ToCSharp.ToUpper Then
                    leftSide = "returnValue"
                End If
            End If
            ' The output is the left side, the operator and the right side, separated by spaces
            ' and ending in a semicolon, such as "a = b;" when the operator renders as =. Each
            ' event-handler line follows on its own line.
            Dim s As New System.Text.StringBuilder
            s.Append(leftSide)
            s.Append(" ")
            s.Append((Me.AssignmentToken.ToCSharp))
            s.Append(" ")
            s.Append(Me.RightSideTokens.ToCSharp)
            s.Append(";")
            Dim el As String
            For Each el In Me.EventHandlerLines
                s.Append(vbNewLine)
                s.Append(el)
            Next
            Return s.ToString

        End Get
    End Property

    ''' <summary>
    ''' Mid(s, 3, 2) = t becomes StringType.MidStmtStr(ref s, 3, 2, t). If the target has no length
    ''' argument, int.MaxValue is passed in that position.
    ''' </summary>
    Private Function MidAssignmentToCSharp() As String
        Dim leftSideExpressions As System.Collections.ArrayList = Me.LeftSideTokens.MidArguments
        Dim b As String = "StringType.MidStmtStr(ref " & CType(leftSideExpressions(0), TokenCollection).ToCSharp & ", "
        b &= CType(leftSideExpressions(1), TokenCollection).ToCSharp & ", "
        If leftSideExpressions.Count = 3 Then
            b &= CType(leftSideExpressions(2), TokenCollection).ToCSharp & ", "
        Else
            b &= "int.MaxValue, "
        End If
        b &= Me.RightSideTokens.ToCSharp & ");"
        Return b
    End Function

End Class
