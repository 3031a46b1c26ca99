''' <summary>
''' Logical line for a Do loop header: Match recognises a line whose first logical token is Do,
''' Parse splits out an optional While or Until condition from the tokens after that keyword, and
''' the line converts to a bare C# "do". It reports itself as a line an exit can leave, with
''' ExitDoLine as the matching exit type.
''' </summary>
Public Class DoLine
    Inherits AggregateLogicalLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#Region "Tests"
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' An empty line can't be a Do line; when the first token isn't Do the getter ends
            ' without a Return, so the Boolean default False comes back.
            If u.LogicalTokenCount = 0 Then Return False
            If u.FirstLogicalToken.IsDoToken() Then Return True
        End Get
    End Property
#End Region
#Region "Variables"
    Private m_WhileCondition As LogicalTokenCollection
    Private m_UntilCondition As LogicalTokenCollection
#End Region
#Region "Properties"
    Public Property WhileCondition() As LogicalTokenCollection
        Get
            Return m_WhileCondition
        End Get
        Set(ByVal Value As LogicalTokenCollection)
            m_WhileCondition = Value
        End Set
    End Property
    Public Property UntilCondition() As LogicalTokenCollection
        Get
            Return m_UntilCondition
        End Get
        Set(ByVal Value As LogicalTokenCollection)
            m_UntilCondition = Value
        End Set
    End Property
#End Region
#Region "Tests"
    Public Overrides Function IsDoLine() As Boolean

        Return True

    End Function
#End Region
#Region "Parse"
    Protected Overloads Overrides Function Parse() As Boolean
        ' Both conditions are cleared first so a second parse never keeps a stale one.
        WhileCondition = Nothing
        UntilCondition = Nothing

        'Create the while condition
        Dim iWhileIndex As Integer = Me.IndexOfFirstTokenType(GetType(WhileToken), 0)
        If iWhileIndex <> -1 Then
            WhileCondition = New LogicalTokenCollection(Me.Tokens, iWhileIndex + 1, LastLogicalToken.LogicalLineIndex)
            ' Returning here means that once While is found, Until is never looked for; "Do While
            ' x" sets only WhileCondition.
            Return True
        End If
        'Create the until condition
        Dim iUntilRootIndex As Integer = Me.IndexOfFirstTokenType(GetType(UntilToken), 0)
        If iUntilRootIndex <> -1 Then
            ' The condition runs from the token after Until to the last logical token, e.g. "Do
            ' Until i > 5" gives "i > 5".
            UntilCondition = New LogicalTokenCollection(Me.Tokens, iUntilRootIndex + 1, LastLogicalToken.LogicalLineIndex)
        End If
        Return True
    End Function
#End Region
#Region "Convert"
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "do"
        End Get
    End Property
    Public Overloads Overrides Function IsExitableLine() As Boolean
        Return True
    End Function
    Public Overrides Function ExitLineType() As Type
        Return GetType(ExitDoLine)
    End Function
#End Region
End Class
