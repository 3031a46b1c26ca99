''' <summary>
''' Logical line for a Case clause in a Select block. Parse splits the tokens after Case at commas
''' into CaseExpressions. CaseBlock collects the lines that follow, up to the next Case or End
''' Select at the same nesting level. ToCSharp writes the labels and places that body between them.
''' </summary>
Public Class CaseLine
    Inherits NonAggregateLogicalLine
    Private m_Expressions As CaseExpressionCollection
    Private m_HasValidTermination As Boolean = False
#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region
    Public Overrides Function IsCaseLine() As Boolean
        Return True
    End Function

    Public Property HasValidTermination() As Boolean
        Get
            Return Me.m_HasValidTermination
        End Get
        Set(ByVal Value As Boolean)
            Me.m_HasValidTermination = Value
        End Set
    End Property

    Public Property Expressions() As CaseExpressionCollection
        Get
            If IsNothing(Me.m_Expressions) Then
                Me.m_Expressions = New CaseExpressionCollection
            End If
            Return Me.m_Expressions
        End Get
        Set(ByVal Value As CaseExpressionCollection)
            Me.m_Expressions = Value
        End Set
    End Property

    Protected Overrides Function Parse() As Boolean
        ' A Case with nothing after the keyword fails to parse.
        If Me.LogicalTokenCount < 2 Then Return False
        Dim c As New CaseExpression
        Dim token As Token
        ' Every token between the second and the last logical token is kept, and commas mark the
        ' splits. For example, Case 1, 2 yields two expressions, [1] and [2].
        For i As Integer = Me.SecondLogicalToken.LogicalLineIndex To Me.LastLogicalToken.LogicalLineIndex
            token = CType(Me.Tokens(i), Token)
            If token.IsCommaToken Then
                Me.Expressions.Contents.Add(c)
                c = New CaseExpression
            Else
                c.Add(token)
            End If
        Next
        ' The final expression has no comma after it, so it is added after the loop. A trailing
        ' comma leaves an empty expression here.
        Me.Expressions.Contents.Add(c)
        Return True
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then Return False
            If u.FirstLogicalToken.IsCaseToken Then Return True
            Return False
        End Get
    End Property

    Function CaseBlock() As LogicalLineCollection
        ' A nested Select raises the level, so its own Case and End Select lines join this body. A
        ' Case or End Select ends the block only at level 0, and running out of lines returns
        ' whatever was collected.
        Dim selectLevel As Integer = 0
        Dim b As New LogicalLineCollection
        Dim l As LogicalLine = Me.NextLogicalLine
        Do Until IsNothing(l)
            If l.IsSelectLine Then
                selectLevel += 1
            End If
            If l.IsEndSelectLine Then
                If selectLevel = 0 Then
                    Return b
                End If
                selectLevel -= 1
            End If
            If l.IsCaseLine And selectLevel = 0 Then
                Return b
            Else
                b.Add(l)
            End If
            l = l.NextLogicalLine
        Loop
        Return b
    End Function

    ''' <summary>
    ''' The body is built once and repeated after every label except the last. For Case 1, 2 with
    ''' body B, the output lines are "case 1:", B, then "case 2:".
    ''' </summary>
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim body As String = Me.CaseBlock.ToCSharpComplete
            Dim b As New System.Text.StringBuilder
            Dim caseExpressions() As String = Split(Me.Expressions.ToCSharp, vbNewLine)
            For i As Integer = 0 To UBound(caseExpressions) - 1
                Dim c As String = caseExpressions(i)
                b.Append(c)
                b.Append(vbNewLine)
                b.Append(body)
                b.Append(vbNewLine)
            Next
            b.Append(caseExpressions(UBound(caseExpressions)))
            b.Append(vbNewLine)
            Return b.ToString
        End Get
    End Property
End Class
