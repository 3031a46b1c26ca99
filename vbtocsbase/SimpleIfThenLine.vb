''' <summary>
''' Handles a single-line If...Then statement by splitting it into separate logical lines and then
''' converting the result to C#. Match accepts a line that starts with If, contains Then, and does
''' not end with Then. Parse keeps the condition in IfExpression and moves the statement after Then
''' into a newly classified line. When Else is present, Parse adds an Else line and the line after
''' it. It chains these lines after this one through NextLogicalLine, then cuts their tokens off
''' this line. ToCSharp walks that chain, so it depends on Parse having run.
''' </summary>
Public Class SimpleIfThenLine
    Inherits NonAggregateLogicalLine

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

#End Region

#Region "Methods"

    Public Overrides Function IsSimpleIfThenLine() As Boolean
        Return True
    End Function

#End Region

#Region "Properties"

#Region "ContainsElse: Boolean"
    '-------------------------------------------------------------------------------
    Private m_ContainsElse As Boolean

    ''' <summary>
    ''' Set by Parse; it tells ToCSharp whether two more lines follow the Then line in the chain.
    ''' </summary>
    Public Property ContainsElse() As Boolean
        Get
            Return m_ContainsElse
        End Get
        Set(ByVal Value As Boolean)
            m_ContainsElse = Value
        End Set
    End Property 'ContainsElse
    '-------------------------------------------------------------------------------
#End Region 'ContainsElse

#Region "IfExpression: LogicalTokenCollection"
    '-------------------------------------------------------------------------------
    Private m_IfExpression As LogicalTokenCollection

    Public Property IfExpression() As LogicalTokenCollection
        Get
            Return m_IfExpression
        End Get
        Set(ByVal Value As LogicalTokenCollection)
            m_IfExpression = Value
        End Set
    End Property 'IfExpression
    '-------------------------------------------------------------------------------
#End Region 'IfExpression

#End Region 'Properties

#Region "Shared Properties"

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount() = 0 Then Return False

            ' If x Then y = 1 matches. If x Then, which ends with Then, does not match.
            If u.FirstLogicalToken.IsIfToken() And _
               u.Tokens.AnyTokenIs(GetType(ThenToken)) And _
               Not u.LastLogicalToken.IsThenToken() Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property 'Match

#End Region

#Region "Functions"

    Protected Overrides Function Parse() As Boolean

        'Find First : ThenToken

        Me.IfExpression = Nothing

        ' The first If and the first Then bound the condition; if either is missing, parsing
        ' fails.
        Dim beginExpressionIndex As Integer = Me(GetType(IfToken), 0)
        If beginExpressionIndex = -1 Then Return False

        Dim endExpressionIndex As Integer = Me(GetType(ThenToken), 0)
        If endExpressionIndex = -1 Then Return False

        'Create : LogicalTokenCollection

        Me.IfExpression = New LogicalTokenCollection(Me.Tokens(), beginExpressionIndex + 1, endExpressionIndex - 1)

        'Find : ElseToken

        Dim elseIndex As Integer = Me(GetType(ElseToken), 0)
        Dim ifCondLastIndex As Integer

        ' Without Else, the Then part runs to the last token; with Else, it stops just before it.
        ' Take If a Then b Else c at indexes 0 to 5: the condition is 1, the Then part 3, Else 4
        ' and the Else part 5. Afterwards indexes 3 to 5 are removed, leaving If a Then.
        If elseIndex = -1 Then
            Me.ContainsElse = False

            'Set Remainder As ThenLine
            ifCondLastIndex = LastLogicalToken.LogicalLineIndex()
        Else
            Me.ContainsElse = True

            'Set Remainder As ThenLine
            ifCondLastIndex = elseIndex - 1
        End If

        'Create : IfThenLine

        Dim ifUL As New UndefinedLine(Me.File, Me, Me.PhysicalLine())
        Dim tcoll As LogicalLineTokenCollection = New LogicalLineTokenCollection()
        Dim currentToken As Token

        ' Each moved token is renumbered from zero within its new line and pointed at the new
        ' collection, which is tied to the temporary UndefinedLine until classification.
        For i As Integer = (endExpressionIndex + 1) To ifCondLastIndex

            currentToken = CType(Me.Tokens.Contents(i), Token)

            currentToken.LogicalLineIndex() = i - endExpressionIndex - 1

            currentToken.LogicalLineTokenCollection = tcoll

            tcoll.Line = ifUL

            tcoll.Add(currentToken)
            ifUL.Tokens.Add(currentToken)
        Next

        ' ClassifyLine produces the concrete line type. The collection's Line is then switched to
        ' that result so that the tokens refer to the classified line.
        Dim ifLine As LogicalLine = ifUL.ClassifyLine()

        tcoll.Line = ifLine
        ifLine.Tokens.Line = ifLine

        ' The new line is added to its parent's logical lines only when it has a parent.
        If ifLine.Parent IsNot Nothing Then
            ifLine.Parent.LogicalLines.Add(ifLine)
        End If

        ' The Then statement becomes the line that follows this If.
        Me.NextLogicalLine() = ifLine

        'Create ElseLine

        If elseIndex <> -1 Then
            ' The Else keyword alone forms its own single-token line.
            Dim elseUL As New UndefinedLine(Me.File, ifLine, Me.PhysicalLine())
            tcoll = New LogicalLineTokenCollection()
            currentToken = CType(Me.Tokens.Contents(elseIndex), Token)
            currentToken.LogicalLineIndex() = 0
            currentToken.LogicalLineTokenCollection = tcoll
            tcoll.Line = elseUL
            tcoll.Add(currentToken)
            elseUL.Tokens.Add(currentToken)

            Dim elseLine As LogicalLine = elseUL.ClassifyLine()
            tcoll.Line = elseLine
            elseLine.Tokens.Line = elseLine

            elseLine.PreviousLogicalLine() = ifLine
            ' Splice: the Else line takes over the Then line's old successor before the Then line
            ' is pointed at it.
            elseLine.NextLogicalLine() = ifLine.NextLogicalLine()
            ifLine.NextLogicalLine() = elseLine

            If elseLine.Parent IsNot Nothing Then
                elseLine.Parent.LogicalLines.Add(elseLine)
            End If

            'Create : ElseThenLine

            Dim elseThenUL As New UndefinedLine(Me.File, elseLine, Me.PhysicalLine())
            tcoll = New LogicalLineTokenCollection()

            ' The tokens after Else are renumbered from zero into a third line, which is linked
            ' after the Else line in the same way.
            For i As Integer = (elseIndex + 1) To LastLogicalToken.LogicalLineIndex()

                currentToken = CType(Me.Tokens.Contents(i), Token)

                currentToken.LogicalLineIndex() = i - elseIndex - 1

                currentToken.LogicalLineTokenCollection = tcoll

                tcoll.Line = elseThenUL

                tcoll.Add(currentToken)
                elseThenUL.Tokens.Add(currentToken)
            Next

            Dim elseThenLine As LogicalLine = elseThenUL.ClassifyLine()

            tcoll.Line = elseThenLine
            elseThenLine.Tokens.Line = elseThenLine

            If elseThenLine.Parent IsNot Nothing Then
                elseThenLine.Parent.LogicalLines.Add(elseThenLine)
            End If

            elseThenLine.PreviousLogicalLine() = elseLine
            elseThenLine.NextLogicalLine() = elseLine.NextLogicalLine()
            elseLine.NextLogicalLine() = elseThenLine

        End If

        'Remove Remainder of Tokens From Current LogicalLine

        Me.Tokens.Contents.RemoveRange(endExpressionIndex + 1, Me.Tokens.ContentsCount() - 1 - endExpressionIndex)

        Return True

    End Function

#End Region

#Region "ToCSharp Properties"

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' A line break joins the If header and its Then statement. With Else, the next two
            ' lines in the chain follow in order: the Else line, then its statement.
            Dim result As String = "if (" & IfExpression.ToCSharp & ") " & vbCrLf & NextLogicalLine.ToCSharp()
            If ContainsElse Then
                result &= vbCrLf & NextLogicalLine.NextLogicalLine().ToCSharp
                result &= vbCrLf & NextLogicalLine.NextLogicalLine.NextLogicalLine.ToCSharp
            End If
            Return result
        End Get
    End Property

#End Region

  End Class
