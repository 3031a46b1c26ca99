''' <summary>
''' Models a VB While line. Match picks an undefined line whose first logical token is While. Parse
''' takes the tokens after that keyword as the condition, and ToCSharp wraps them in a C# while
''' header. The line reports itself as exitable and gives ExitWhileLine as its exit line type.
''' </summary>
Public Class WhileLine
    Inherits AggregateLogicalLine

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#Region "Properties"
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then
                Return False
            End If
            If u.FirstLogicalToken.IsWhileToken Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public Property WhileCondition() As LogicalTokenCollection

#End Region

    Protected Overrides Function Parse() As Boolean
        ' Cleared first so a failed parse leaves no stale condition behind.
        WhileCondition = Nothing
        Dim whileTokenIndex As Integer
        ' Searches from position 0 for a WhileToken; the shown check treats -1 as not found.
        whileTokenIndex = Me(GetType(WhileToken), 0)
        If whileTokenIndex = -1 Then
            Return False
        End If
        ' The condition runs from the token after While to the last logical token, so While x > 0
        ' gives x > 0.
        WhileCondition = New LogicalTokenCollection(Tokens, whileTokenIndex + 1, Me.LastLogicalToken.LogicalLineIndex)
        Return True
    End Function

#Region "ICodeObject Properties"
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' Needs a successful Parse, because WhileCondition is Nothing otherwise.
            Return "while (" + WhileCondition.ToCSharp + ")"
        End Get
    End Property
#End Region
#Region "IExitableLine Methods"
    Public Overrides Function IsExitableLine() As Boolean
        Return True
    End Function
    Public Overrides Function ExitLineType() As System.Type
        Return GetType(ExitWhileLine)
    End Function
#End Region
End Class
