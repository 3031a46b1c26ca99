''' <summary>
''' Represents a Return statement and converts it to a C# return. Match accepts any line whose first
''' logical token is Return. Parse stores the tokens after that keyword in Expression, and leaves it
''' Nothing for a bare Return. ToCSharp emits that expression; for a bare Return inside a function
''' that generates a return variable, it emits returnValue instead.
''' </summary>
Public Class ReturnLine
    Inherits NonAggregateLogicalLine

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub 'New

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub 'New

#End Region

#Region "Expression: ReturnTokenCollection"
    '-------------------------------------------------------------------------------
    Private m_Expression As ReturnTokenCollection

    Public Property Expression() As ReturnTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As ReturnTokenCollection)
            m_Expression = Value
        End Set
    End Property 'Expression
    '-------------------------------------------------------------------------------
#End Region

#Region "Properties"

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount() < 1 Then Return False

            If u.FirstLogicalToken.IsReturnToken Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property 'Match

    ''' <summary>
    ''' Reports that a Return line may end a Case block.
    ''' </summary>
    Public Overrides Function IsValidCaseBlockTerminationLine() As Boolean
        Return True
    End Function 'IsValidCaseBlockTerminationLine

#End Region

#Region "Functions"

    Protected Overrides Function Parse() As Boolean

        'Create : ReturnTokenCollection

        Me.Expression = Nothing

        ' A lone Return keyword has no expression, so Parse still succeeds and Expression stays
        ' Nothing.
        If LogicalTokenCount() < 2 Then Return True

        ' The expression runs from the second logical token through the last; for Return a + b it
        ' covers a, + and b.
        Expression = New ReturnTokenCollection(Me.Tokens, SecondLogicalToken.LogicalLineIndex(), LastLogicalToken.LogicalLineIndex())
        Return True

    End Function 'Parse

    Public Overrides Function IsReturnLine() As Boolean
        Return True
    End Function 'IsReturnLine

#End Region

#Region "ToCSharp Methods"


    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim val_ As String = ""
            If Not IsNothing(Expression) Then
                val_ = " " & CType(Expression, StatementTokenCollection).ToCSharp
            Else
                ' For a bare Return, the containing routine decides the output. A function with
                ' GenerateReturnVariable set gives return returnValue;, and any other routine
                ' gives plain return;.
                Dim r As RoutineLineAbstract = Me.ContainingRoutineLine
                If r.IsFunctionLine() AndAlso CType(r, FunctionLine).GenerateReturnVariable Then
                    val_ = " returnValue"
                End If
            End If
            Return "return" & val_ & ";"
        End Get
    End Property 'ToCSharp


#End Region

End Class
